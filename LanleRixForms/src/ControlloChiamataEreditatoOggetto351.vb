' Windows Forms control that shows and lets the user change the object linked to a support call: a
' hardware item, a workstation, an enterprise service, a supplier or a contract. CaricaDati stores
' the call keys, the three problem-type levels and the current object. RenderizzaControllo then
' reloads the label, icon and button states whenever SwControlloDaAggiornare_inherited is set. The
' browse button opens a category dialog and then an object picker filtered by the problem types,
' and accepts the pick only if the matching authorization check passes.
' CaricaDatiTipoProblemaModificato re-runs that check when the problem type changes, and the show
' button opens the detail form for the current object.
Imports LanleRix.ModuliComuni
Imports LanleRix.Icone
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods.MetodiRemoti

Public Class ControlloChiamataEreditatoOggetto351

#Region " IMPLEMENTAZIONE FUNZIONI CLASSE BASE INTERFACCIA GRAFICA PER CONTROLLO "
#Region " PRIVATE "
    ''' <summary>
    ''' Placeholder text shown when a previously assigned object is rejected for a new problem type.
    ''' The resource text is upper-cased and wrapped, so a resource text of "none" becomes "&lt;
    ''' NONE &gt;".
    ''' </summary>
    Private STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA As String = "< " & My.Resources.Nessun_oggetto.ToUpper() & " >"
    ''' <summary>
    ''' The three problem-type levels start as GUID_NULLO. They are passed together to each
    ''' authorization check and to the object picker, so all three must be kept in step.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Has no initializer, so it holds the enum's zero value until CaricaDati runs. The browse
    ''' handler changes it before the picker opens and restores the previous value if the pick is
    ''' dropped.
    ''' </summary>
    Private TipoOggettoSelezionato_internal As TipoOggettoChiamata
    ''' <summary>
    ''' GUID_NULLO here means no object. Browsing only overwrites it with an authorized hardware,
    ''' workstation or enterprise-service id.
    ''' </summary>
    Private SIDOggettoSelezionato_internal As Guid = GUID_NULLO
#End Region

#Region " PUBLIC "
    ''' <summary>
    ''' Entry point that feeds the control its context. InizializzaControllo runs first with the
    ''' connection data, then the fields are copied and the update flag is raised. Because of that
    ''' flag, the closing RenderizzaControllo call reloads from the database with the new values
    ''' instead of keeping the old display.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatusChiamata As StatusChiamata, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal TipoOggettoChiamata As TipoOggettoChiamata, ByVal SIDOggetto As Guid)
        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        Me.SwControlloDaAggiornare_inherited = True
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata
        Me.StatusChiamata_inherited = StatusChiamata
        Me.SIDTipoProblema1_internal = SIDTipoProblema1
        Me.SIDTipoProblema2_internal = SIDTipoProblema2
        Me.SIDTipoProblema3_internal = SIDTipoProblema3
        Me.TipoOggettoSelezionato_internal = TipoOggettoChiamata
        Me.SIDOggettoSelezionato_internal = SIDOggetto
        Me.RenderizzaControllo()
    End Sub
    ''' <summary>
    ''' Called when the call's problem type changes, and the base version always runs first. If the
    ''' control was never initialized, only the warning label is shown and the stored problem types
    ''' stay as they were. Otherwise they are replaced and the current object is checked against
    ''' them.
    ''' </summary>
    Public Overloads Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        MyBase.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        If Not Me.SwControlloInizializzato_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            Me.SIDTipoProblema1_internal = SIDTipoProblema1
            Me.SIDTipoProblema2_internal = SIDTipoProblema2
            Me.SIDTipoProblema3_internal = SIDTipoProblema3
            ' The check reads the stored object id and does not re-render. On a failed check only
            ' the label and icon are reset, so TipoOggettoSelezionato and SIDOggettoSelezionato
            ' still report the old object.
            Me.ControllaSIDOggettoAutorizzatoPerTipoProblema(Me.SIDOggettoSelezionato_internal)
        End If
    End Sub
#End Region

#End Region

#Region " PRIVATE "

    ''' <summary>
    ''' Sets the keyboard order once at load, after GlobalizzaControlli has run: the browse button
    ''' gets 0 and the show button gets 1.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoOggetto350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceTabOrder As Integer = 0

        '################
        ' GlobalizzaControlli()
        '################
        Call Me.GlobalizzaControlli()

        '################
        ' ButtonSfogliaOggetto
        '################
        IndiceTabOrder = 0
        Me.ButtonSfogliaOggetto.TabIndex = IndiceTabOrder

        '################
        ' ButtonMostraOggetto
        '################
        IndiceTabOrder += 1
        Me.ButtonMostraOggetto.TabIndex = IndiceTabOrder

    End Sub
    Public Sub GlobalizzaControlli()
    End Sub
#Region " RenderizzaControllo() "
    ''' <summary>
    ''' Shared render step used by CaricaDati and by the browse and show handlers. The base render
    ''' runs first. A hidden control exits before touching any flag, so
    ''' SwControlloDaAggiornare_inherited stays set and the reload happens on a later render while
    ''' the control is visible.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        Call MyBase.RenderizzaControllo()

        If Not Me.SwControlloVisibile_inherited Then Exit Sub

        '################
        ' Attivo il flag di controllo in caricamento
        '################
        Me.SwControlloInCaricamento_inherited = True

        '################
        ' Controllo se il controllo è stato correttamente inizializzato
        '################
        If Not Me.SwControlloInizializzato_inherited Then
            ' When the control is uninitialized, only the warning label is shown and no database
            ' read takes place.
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False

            '################
            ' Controllo se il controllo necessita aggiornamento grafico
            '################
            If MyBase.SwControlloDaAggiornare_inherited Then
                '################
                ' Disabilito il flag di aggiornamento
                '################
                MyBase.SwControlloDaAggiornare_inherited = False
                ' The flag is cleared before loading, so repeated renders without a new request
                ' skip the database reads. Callers must set it to True each time they want fresh
                ' data. With SwDebug_inherited on, a message box names the control on every actual
                ' reload.
                If Me.SwDebug_inherited Then MsgBox("Render! " & Me.Name)

                '################
                ' Carico oggetto
                '################
                Call Me.CaricaOggettoDaDatabase()

                '################
                ' Configuro visibilità bottoni sulla base dei permessi utente
                '################
                Call Me.ConfiguraBottoniOggetto()
            End If
        End If

        '################
        ' Disattivo il flag di controllo in caricamento
        '################
        Me.SwControlloInCaricamento_inherited = False
    End Sub
    ''' <summary>
    ''' Refreshes the show button and the object display. The show button is enabled only when
    ''' LeggiOggettoTicketEsiste finds a record for the organization, call type, year and number.
    ''' The icon and label then come from the lookup that matches the stored object type. Types
    ''' without a case here, such as supplier and contract, leave the previous icon and label on
    ''' screen.
    ''' </summary>
    Private Sub CaricaOggettoDaDatabase()
        '################
        ' Controllo se esiste il ticket
        '################
        If ModuliComuni_inherited.LeggiOggettoTicketEsiste(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoChiamata_inherited, Me.AnnoRiferimento_inherited, Me.NumeroChiamata_inherited) Then
            Me.ButtonMostraOggetto.Enabled = True
        Else
            Me.ButtonMostraOggetto.Enabled = False
        End If

        '####################
        ' Aggiorno immagine ed etichetta sulla base del tipo oggetto
        '####################
        Select Case Me.TipoOggettoSelezionato_internal
            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                '####################
                ' Imposto immagine ed etichetta predefinite
                '####################
                Me.PictureBoxIconaOggettoSelezionato.Image = CType(Me.PictureBoxOggettoSconosciutoPredefinito.Image.Clone(), Image)
                Me.LabelOggettoSelezionato.Text = My.Resources.Selezionare_un_oggetto

            ' For hardware, workstation and enterprise service, the icon is picked from the shared
            ' dynamic image list by a code computed from the object id. The workstation lookup
            ' also takes the database version.
            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                '####################
                ' Aggiorno immagine dell'oggetto
                '####################
                Me.PictureBoxIconaOggettoSelezionato.Image = Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.CodiceIconaDinamicaPerSIDHardware(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal))

                '####################
                ' Aggiorno etichetta dell'oggetto
                '####################
                Me.LabelOggettoSelezionato.Text = ModuliComuni_inherited.StringaDescrizioneHardwareEstesa(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

            Case StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                '####################
                ' Aggiorno immagine dell'oggetto
                '####################
                Me.PictureBoxIconaOggettoSelezionato.Image = Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.CodiceIconaDinamicaPerSIDPostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.VersioneDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal))

                '####################
                ' Aggiorno etichetta dell'oggetto
                '####################
                Me.LabelOggettoSelezionato.Text = ModuliComuni_inherited.LeggiDescrizionePostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

            ' Passes the SIDOggettoSelezionato property, which returns the same field the other
            ' branches use.
            Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                '####################
                ' Aggiorno immagine dell'oggetto
                '####################
                Me.PictureBoxIconaOggettoSelezionato.Image = Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.CodiceIconaDinamicaPerSIDServizioEnterprise(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato))

                '####################
                ' Aggiorno etichetta dell'oggetto
                '####################
                Me.LabelOggettoSelezionato.Text = ModuliComuni_inherited.LeggiDescrizioneServizioEnterprise(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

        End Select
    End Sub
    ''' <summary>
    ''' Decides from the call status whether the user may browse for a new object. INDEFINITO,
    ''' ANNULLATA, CHIUSA, APERTA and APERTA_SOSPESA disable browsing, and any other status enables
    ''' it.
    ''' </summary>
    Private Sub ConfiguraBottoniOggetto()
        Select Case Me.StatusChiamata_inherited
            Case StoredProcedures.StatusChiamata.INDEFINITO, _
            StoredProcedures.StatusChiamata.ANNULLATA, _
            StoredProcedures.StatusChiamata.CHIUSA, _
            StoredProcedures.StatusChiamata.ANNULLATA, _
            StoredProcedures.StatusChiamata.CHIUSA, _
            StoredProcedures.StatusChiamata.INDEFINITO, _
            StoredProcedures.StatusChiamata.INDEFINITO, _
            StoredProcedures.StatusChiamata.APERTA, _
            StoredProcedures.StatusChiamata.CHIUSA, _
            StoredProcedures.StatusChiamata.APERTA_SOSPESA, _
            StoredProcedures.StatusChiamata.CHIUSA, _
            StoredProcedures.StatusChiamata.CHIUSA, _
            StoredProcedures.StatusChiamata.ANNULLATA
                Me.ButtonSfogliaOggetto.Enabled = False

            Case Else
                Me.ButtonSfogliaOggetto.Enabled = True

        End Select
    End Sub
    ''' <summary>
    ''' Re-validates the current object after a problem-type change. The default type has nothing to
    ''' check. For hardware, workstation and enterprise service, the matching ModuliComuni check
    ''' runs with all three problem levels. A failure warns the user and resets the label to the
    ''' placeholder and the icon to the image-list entry at Icone_inherited.IMMAGINE_VUOTA. Supplier
    ''' and contract have no case here and are not checked.
    ''' </summary>
    Private Sub ControllaSIDOggettoAutorizzatoPerTipoProblema(ByVal SIDOggetto As Guid)
        '####################
        ' Controllo presenza SIDOggetto nella lista degli oggetti autorizzati per il tipo di problema
        '####################
        Select Case Me.TipoOggettoSelezionato_internal
            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                ' Nulla da controllare
            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                If Not ModuliComuni_inherited.OggettoHardwareAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.SIDOggettoSelezionato_internal) Then
                    '####################
                    ' Informo che l'oggetto hardware non è autorizzato
                    '####################
                    MsgBox(My.Resources.L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    '####################
                    ' Resetto il controllo dell'oggetto
                    '####################
                    Me.LabelOggettoSelezionato.Text = STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA
                    ' Only the display is reset here; TipoOggettoSelezionato_internal and
                    ' SIDOggettoSelezionato_internal keep their values.
                    Me.PictureBoxIconaOggettoSelezionato.Image = Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.IMMAGINE_VUOTA)
                End If
            Case StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                If Not ModuliComuni_inherited.PostazioneAutorizzataPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.SIDOggettoSelezionato_internal) Then
                    '####################
                    ' Informo che la postazione non è autorizzata
                    '####################
                    MsgBox(My.Resources.L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    '####################
                    ' Resetto il controllo dell'oggetto
                    '####################
                    Me.LabelOggettoSelezionato.Text = STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA
                    Me.PictureBoxIconaOggettoSelezionato.Image = Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.IMMAGINE_VUOTA)
                End If
            Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                If Not ModuliComuni_inherited.ServizioEnterpriseAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.SIDOggettoSelezionato_internal) Then
                    '####################
                    ' Informo che il servizio enterprise non è autorizzato
                    '####################
                    MsgBox(My.Resources.L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                    '####################
                    ' Resetto il controllo dell'oggetto
                    '####################
                    Me.LabelOggettoSelezionato.Text = STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA
                    Me.PictureBoxIconaOggettoSelezionato.Image = Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.IMMAGINE_VUOTA)
                End If

        End Select
    End Sub
#End Region

#End Region
#Region " PUBLIC "
    ''' <summary>
    ''' Both properties read the fields directly, so after a cancelled or rejected browse they
    ''' report the object that was there before.
    ''' </summary>
    Public ReadOnly Property TipoOggettoSelezionato() As TipoOggettoChiamata
        Get
            Return Me.TipoOggettoSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property SIDOggettoSelezionato() As Guid
        Get
            Return Me.SIDOggettoSelezionato_internal
        End Get
    End Property


#End Region
#Region " EVENTI "
    ''' <summary>
    ''' Selection happens in two steps. The category dialog returns a TipoOggettoChiamata, and the
    ''' picker returns an id filtered by organization and problem types, with GUID_NULLO taken as no
    ''' choice. The type field is set to the chosen category before the picker opens and is restored
    ''' from TipoOggettoPrecedente on cancel or rejection.
    ''' </summary>
    Private Sub ButtonSfogliaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaOggetto.Click
        '################
        ' Leggo gli oggetti disponibili sulla base delle authorizzazioni utente
        '################
        Dim FormSceltaCategoria As New FormSceltaTipoOggettoDaSelezionare350
        Dim CategoriaScelta As TipoOggettoChiamata
        Dim TipoOggettoPrecedente As TipoOggettoChiamata = Me.TipoOggettoSelezionato_internal

        '################
        ' Carico categorie di oggetto
        '################
        Dim FormSelezionaOggetto As New FormSelezionaOggettoAutorizzatoInChiamata350
        ' Both dialogs are created up front. The picker is used only for the five categories
        ' handled below; any other returned category leaves the type, id and display unchanged.
        CategoriaScelta = FormSceltaCategoria.ShowDialogConDati(Me.ConfigurazioneLanleRix_inherited)
        Select Case CategoriaScelta
            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                Me.TipoOggettoSelezionato_internal = StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                Dim SIDHardwareScelto As Guid = FormSelezionaOggetto.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_HARDWARE, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                If Not SIDHardwareScelto = GUID_NULLO Then
                    ' Raised as soon as a non-null id comes back and before the authorization
                    ' check. Listeners are therefore notified even when the pick is then rejected;
                    ' the workstation and enterprise-service branches use the same order.
                    EseguiEventoClasseBaseValoriModificati()

                    '####################
                    ' Controllo che l'oggetto sia autorizzato per il tipo di problema
                    '####################
                    If ModuliComuni_inherited.OggettoHardwareAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, SIDHardwareScelto) Then
                        ' Only an authorized id is stored. The update flag is raised so the render
                        ' reloads the icon, label and show-button state for the new object.
                        Me.SIDOggettoSelezionato_internal = SIDHardwareScelto
                        Me.SwControlloDaAggiornare_inherited = True
                        Me.RenderizzaControllo()
                    Else
                        '####################
                        ' Informo l'utente che l'oggetto hardware non è autorizzato per il tipo di problema corrente
                        '####################
                        MsgBox(My.Resources.L_oggetto_hardware_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' On rejection the type is restored, but the change event above has
                        ' already been raised. The id and display are left as they were.
                        Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente

                    End If
                Else
                    ' Cancelled picker example: with type POSTAZIONE, the user chooses the
                    ' hardware category and then cancels. The type goes to OGGETTO_HARDWARE and
                    ' back to POSTAZIONE, while the id and display are not touched.
                    Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente
                End If

            Case StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                Me.TipoOggettoSelezionato_internal = StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                Dim SIDPostazioneScelta As Guid = FormSelezionaOggetto.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_POSTAZIONE, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                If Not SIDPostazioneScelta = GUID_NULLO Then
                    EseguiEventoClasseBaseValoriModificati()

                    '####################
                    ' Controllo che l'oggetto sia autorizzato per il tipo di problema
                    '####################
                    If ModuliComuni_inherited.PostazioneAutorizzataPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, SIDPostazioneScelta) Then
                        Me.SIDOggettoSelezionato_internal = SIDPostazioneScelta
                        Me.SwControlloDaAggiornare_inherited = True
                        Me.RenderizzaControllo()
                    Else
                        '####################
                        ' Informo l'utente che la postazione non è autorizzata per il tipo di problema corrente
                        '####################
                        MsgBox(My.Resources.La_postazione_selezionata_non_è_autorizzata_per_il_tipo_di_problema_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente

                    End If
                Else
                    Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente
                End If

            Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                Me.TipoOggettoSelezionato_internal = StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                Dim SIDServizioEnterpriseScelto As Guid = FormSelezionaOggetto.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_SERVIZIO_ENTERPRISE, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                If Not SIDServizioEnterpriseScelto = GUID_NULLO Then
                    EseguiEventoClasseBaseValoriModificati()

                    '####################
                    ' Controllo che l'oggetto sia autorizzato per il tipo di problema
                    '####################
                    If ModuliComuni_inherited.ServizioEnterpriseAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, SIDServizioEnterpriseScelto) Then
                        Me.SIDOggettoSelezionato_internal = SIDServizioEnterpriseScelto
                        Me.SwControlloDaAggiornare_inherited = True
                        Me.RenderizzaControllo()
                    Else
                        '####################
                        ' Informo l'utente che il servizio enterprise non è autorizzato per il tipo di problema corrente
                        '####################
                        MsgBox(My.Resources.Il_servizio_enterprise_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente

                    End If
                Else
                    Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente
                End If

            ' For supplier and contract, the returned id only decides whether the type is
            ' reverted. It is not stored, no authorization check runs and the display is not
            ' re-rendered.
            Case StoredProcedures.TipoOggettoChiamata.FORNITORE
                Me.TipoOggettoSelezionato_internal = StoredProcedures.TipoOggettoChiamata.FORNITORE
                Dim SIDFornitoreScelto As Guid = FormSelezionaOggetto.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_FORNITORE, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                If SIDFornitoreScelto = GUID_NULLO Then Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente

            Case StoredProcedures.TipoOggettoChiamata.CONTRATTO
                Me.TipoOggettoSelezionato_internal = StoredProcedures.TipoOggettoChiamata.CONTRATTO
                Dim SIDContrattoScelto As Guid = FormSelezionaOggetto.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_CONTRATTO, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                If SIDContrattoScelto = GUID_NULLO Then Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente

        End Select

    End Sub

    ''' <summary>
    ''' Opens the detail form that matches the stored object type under a wait cursor. It then
    ''' forces a reload so the label, icon and show button reflect anything changed in that form.
    ''' The cursor returns to default only after the re-render finishes.
    ''' </summary>
    Private Sub ButtonMostraOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMostraOggetto.Click
        '####################
        ' IMPOSTO IL CURSORE DI ATTESA
        '####################
        Me.Cursor = Cursors.WaitCursor

        Select Case Me.TipoOggettoSelezionato_internal
            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                '####################
                ' Creo la scheda hardware e la visualizzo all'utente
                '####################
                Dim FormSchedaHardware As New FormSchedaHardware350
                Call FormSchedaHardware.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

            Case StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                '####################
                ' Leggo il SIDCliente
                '####################
                Dim FormSchedaPostazione As New FormSchedaPostazione351
                Dim MessaggioErrore As String
                Dim SIDCliente, SIDSubArea, SIDArea, SIDFiliale, SIDOrganizzazioneAssociata As Guid
                ' The workstation form needs the workstation's position. LeggiPosizionePostazione
                ' fills SIDCliente, SIDSubArea, SIDArea, SIDFiliale and SIDOrganizzazioneAssociata
                ' through its arguments. On failure it returns False with MessaggioErrore set, and
                ' then only that error is shown.
                If ModuliComuni_inherited.LeggiPosizionePostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal, SIDCliente, SIDSubArea, SIDArea, SIDFiliale, SIDOrganizzazioneAssociata, MessaggioErrore) Then
                    FormSchedaPostazione.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, SIDCliente, SIDSubArea, SIDArea, SIDFiliale, SIDOrganizzazioneAssociata, Me.SIDOggettoSelezionato_internal)
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Case StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                '####################
                ' Leggo il SIDCliente
                '####################
                Dim FormProprietàServizioEnterprise As New FormProprietàServizioEnterprise350
                Dim MessaggioErrore As String
                Dim SIDCliente As Guid
                Dim NomeServizioEnterprise As String
                ' Follows the same pattern for the enterprise service: only SIDCliente is looked
                ' up before the properties form opens, and a failed lookup shows MessaggioErrore
                ' instead.
                If ModuliComuni_inherited.LeggiPosizioneServizioEnterprise(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal, SIDCliente, MessaggioErrore) Then
                    FormProprietàServizioEnterprise.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, SIDCliente, Me.SIDOggettoSelezionato_internal, NomeServizioEnterprise)
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Case StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                ' Nulla da eseguire

        End Select

        ' Runs for every type, including the default one where no form opens, so the ticket check
        ' and display are re-read after each click.
        Me.SwControlloDaAggiornare_inherited = True
        Me.RenderizzaControllo()

        '####################
        ' RESETTO CURSORE IN DEFAULT
        '####################
        Me.Cursor = Cursors.Default
    End Sub

#End Region

End Class
