' Shows, and lets the user change, the one object linked to a call: hardware, a workstation or an
' enterprise service, each identified by a type plus a Guid. CaricaDati stores the call keys in
' inherited fields, and the problem types and object in this class, then calls
' RenderizzaControllo. RenderizzaControllo reads the icon and description from the database only
' while the dirty flag SwControlloDaAggiornare_inherited is set, and it enables the browse button
' according to the call status. Choosing a new object goes through two dialogs and an
' authorization check against the three problem levels, and a change of problem type rechecks the
' object already linked. Type and Guid work as a pair: the object-choice paths that abandon a pick
' restore the previous type, so it keeps matching the stored Guid.
Imports LanleRix.StoredProcedures

Public Class ControlloChiamataEreditatoOggetto350
    Inherits _ControlloChiamataGenerico

#Region " Costanti "

    ''' <summary>
    ''' Placeholder label text that the authorization recheck shows when the current object fails.
    ''' It is built once per instance from the localized resource, upper-cased and wrapped in angle
    ''' brackets.
    ''' </summary>
    Private STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA As String = "< " & My.Resources.Nessun_oggetto.ToUpper & " >"

#End Region

#Region " Variabili "

    ''' <summary>
    ''' The three problem-type levels of the call. The object-search dialog and every authorization
    ''' query receive all three, so CaricaDati and CaricaDatiTipoProblemaModificato always assign
    ''' them together.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' The selected object's type decides which icon lookup, description query, authorization check
    ''' and detail form apply to SIDOggettoSelezionato_internal, so every branch in this class reads
    ''' the two fields as one pair.
    ''' </summary>
    Private TipoOggettoSelezionato_internal As TipoOggettoChiamata
    Private SIDOggettoSelezionato_internal As Guid = GUID_NULLO

#End Region

    ''' <summary>
    ''' Loads the control from outside. It first passes the connection data to the base class, then
    ''' sets the dirty flag and copies the call keys and object data, and finally renders. The flag
    ''' must be set before RenderizzaControllo runs, or the render would skip the database read.
    ''' </summary>
    Public Sub CaricaDati(
    ByVal NomeServer As String,
    ByVal NomeDatabase As String,
    ByVal ConnectionTimeOut As Short,
    ByVal SIDOrganizzazione As Guid,
    ByVal SIDTipoChiamata As Guid,
    ByVal AnnoRiferimento As Short,
    ByVal NumeroChiamata As Integer,
    ByVal StatusChiamata As StatusChiamata,
    ByVal SIDTipoProblema1 As Guid,
    ByVal SIDTipoProblema2 As Guid,
    ByVal SIDTipoProblema3 As Guid,
    ByVal TipoOggettoChiamata As TipoOggettoChiamata,
    ByVal SIDOggetto As Guid)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Without this flag, RenderizzaControllo would not call CaricaOggettoDaDatabase or
        ' ConfiguraBottoniOggetto, and the icon, label and buttons from any earlier call would
        ' stay on screen.
        SwControlloDaAggiornare_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        TipoOggettoSelezionato_internal = TipoOggettoChiamata
        SIDOggettoSelezionato_internal = SIDOggetto

        RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' Runs when the call's problem type changes. After the base handling, it stores the three new
    ''' levels and rechecks the current object against them. It does not re-render, so the label and
    ''' icon change only when the recheck fails.
    ''' </summary>
    Public Overrides Sub CaricaDatiTipoProblemaModificato(
    ByVal SIDTipoProblema1 As Guid,
    ByVal SIDTipoProblema2 As Guid,
    ByVal SIDTipoProblema3 As Guid)

        MyBase.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        ' When the control was never initialized, it shows the warning label, keeps the old
        ' problem levels and runs no database check.
        If Me.SwControlloInizializzato_inherited = False Then
            Me.LabelControlloNonInizializzato.Visible = True
            Exit Sub
        End If

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ' Rechecks the object already linked against the problem levels stored just above.
        Me.ControllaSIDOggettoAutorizzatoPerTipoProblema(Me.SIDOggettoSelezionato_internal)

    End Sub

#Region " Rentador "

    ''' <summary>
    ''' Sets the keyboard order: the browse button gets tab index 0 and the show button gets 1.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoOggetto350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim IndiceTabControl As Integer = 0

        'Globalizzazione controlli
        GlobalizzaControlli()

        'Tasti
        IndiceTabControl = 0
        Me.ButtonSfogliaOggetto.TabIndex = IndiceTabControl
        IndiceTabControl += 1
        Me.ButtonMostraOggetto.TabIndex = IndiceTabControl

    End Sub

    Public Sub GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Refreshes the display after the base render. When the control is not visible it returns at
    ''' once and leaves the dirty flag set, so the reload waits for a later render while the control
    ''' is visible. SwControlloInCaricamento_inherited stays True from just after the visibility
    ''' check until the end of the method.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()
        If Me.SwControlloVisibile_inherited = False Then Exit Sub

        Me.SwControlloInCaricamento_inherited = True

        'Controllo inizializzato
        If Me.SwControlloInizializzato_inherited = False Then
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False
            'Controllo inizializzato
            If Me.SwControlloDaAggiornare_inherited = True Then

                ' Cleared before the reload, so later renders reuse the shown data until something
                ' sets the flag again. CaricaDati, an authorized object choice and
                ' ButtonMostraOggetto_Click all set it.
                Me.SwControlloDaAggiornare_inherited = False

                If Me.SwDebug_inherited = True Then
                    ' Debug trace that names the control instance being rendered.
                    MsgBox("Render! " & Me.Name)
                End If

                'Carico gli elementi dal database
                Me.CaricaOggettoDaDatabase()
                'Configuro i bottoni principali
                Me.ConfiguraBottoniOggetto()

            End If
        End If

        Me.SwControlloInCaricamento_inherited = False

    End Sub

#End Region

#Region " Caricamento da database "

    ''' <summary>
    ''' The show button is enabled from a lookup by the call keys (organization, call type, year,
    ''' number), not from the object held in memory. Then the selected type chooses the icon and
    ''' description. For the default or empty type, the template picture is cloned so the displayed
    ''' box holds its own Image instance, and the label asks the user to choose an object. Any other
    ''' type value matches no branch and leaves the icon and label as they were.
    ''' </summary>
    Private Sub CaricaOggettoDaDatabase()

        If Me.ModuliComuni_inherited.LeggiOggettoTicketEsiste(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoChiamata_inherited, Me.AnnoRiferimento_inherited, Me.NumeroChiamata_inherited) = True Then
            Me.ButtonMostraOggetto.Enabled = True
        Else
            Me.ButtonMostraOggetto.Enabled = False
        End If


        'Caricamento dati
        Select Case Me.TipoOggettoSelezionato_internal

            'E' uno strumento sconosciuto
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO

                'Imposto l'icona dell'oggetto selezionato
                Me.PictureBoxIconaOggettoSelezionato.Image = Me.PictureBoxOggettoSconosciutoPredefinito.Image.Clone
                'Imposto la descrizionedell'oggetto selezionato
                Me.LabelOggettoSelezionato.Text = My.Resources.Selezionare_un_oggetto

            ' The icon index comes from an icon-code lookup by hardware Guid into the shared
            ' dynamic image list, and the label uses the extended hardware description.
            Case TipoOggettoChiamata.OGGETTO_HARDWARE

                'Imposto l'icona dell'oggetto selezionato
                Me.PictureBoxIconaOggettoSelezionato.Image = Me.Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.CodiceIconaDinamicaPerSIDHardware(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal))
                'Imposto la descrizionedell'oggetto selezionato
                Me.LabelOggettoSelezionato.Text = Me.ModuliComuni_inherited.StringaDescrizioneHardwareEstesa(NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

            ' Of the three icon lookups here, only the workstation one also passes the database
            ' version.
            Case TipoOggettoChiamata.POSTAZIONE

                'Imposto l'icona dell'oggetto selezionato
                Me.PictureBoxIconaOggettoSelezionato.Image = Me.Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.CodiceIconaDinamicaPerSIDPostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.VersioneDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal))
                'Imposto la descrizionedell'oggetto selezionato
                Me.LabelOggettoSelezionato.Text = Me.ModuliComuni_inherited.LeggiDescrizionePostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

            ' This icon lookup passes the public property SIDOggettoSelezionato, which returns the
            ' same field that the description query below uses.
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                'Imposto l'icona dell'oggetto selezionato
                Me.PictureBoxIconaOggettoSelezionato.Image = Me.Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.CodiceIconaDinamicaPerSIDServizioEnterprise(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato))
                'Imposto la descrizionedell'oggetto selezionato
                Me.LabelOggettoSelezionato.Text = Me.ModuliComuni_inherited.LeggiDescrizioneServizioEnterprise(NomeServer_inherited, Me.NomeDatabase_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

        End Select

    End Sub

    ''' <summary>
    ''' Browsing for another object is disabled while the call is suspended (open or assigned),
    ''' closed or undefined, and enabled for every other status. For example, a call in status
    ''' CHIUSA gets a disabled browse button, while any status not listed gets an enabled one.
    ''' </summary>
    Private Sub ConfiguraBottoniOggetto()

        Select Case Me.StatusChiamata_inherited

            Case StoredProcedures.StatusChiamata.APERTA_SOSPESA, StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.INDEFINITO, StoredProcedures.StatusChiamata.INDEFINITO, StoredProcedures.StatusChiamata.INDEFINITO, StoredProcedures.StatusChiamata.INDEFINITO, StoredProcedures.StatusChiamata.INDEFINITO, StoredProcedures.StatusChiamata.APERTA_SOSPESA, StoredProcedures.StatusChiamata.INDEFINITO, StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_SOSPESA

                'Bottoni principali
                Me.ButtonSfogliaOggetto.Enabled = False

            Case Else

                'Bottoni principali
                Me.ButtonSfogliaOggetto.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' Rechecks the current object for its type against the three stored problem levels. On failure
    ''' it warns the user and swaps only the label and icon for the placeholder.
    ''' TipoOggettoSelezionato_internal and SIDOggettoSelezionato_internal keep their values, so
    ''' both properties still return the old object. The default or empty type has no branch, so no
    ''' check runs for it.
    ''' </summary>
    Private Sub ControllaSIDOggettoAutorizzatoPerTipoProblema(ByVal SIDOggetto As Guid)

        Select Case Me.TipoOggettoSelezionato_internal

            Case TipoOggettoChiamata.OGGETTO_HARDWARE

                ' Passes the stored object Guid with all three problem levels; a False result
                ' means this object is not allowed for the new combination.
                If Me.ModuliComuni_inherited.OggettoHardwareAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.SIDOggettoSelezionato_internal) = False Then
                    MsgBox(My.Resources.L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Me.LabelOggettoSelezionato.Text = STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA
                    Me.PictureBoxIconaOggettoSelezionato.Image = Me.Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.IMMAGINE_VUOTA)
                End If

            ' Same warning and placeholder as the hardware branch, but using the workstation
            ' authorization query.
            Case TipoOggettoChiamata.POSTAZIONE

                If Me.ModuliComuni_inherited.PostazioneAutorizzataPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.SIDOggettoSelezionato_internal) = False Then
                    MsgBox(My.Resources.L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Me.LabelOggettoSelezionato.Text = STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA
                    Me.PictureBoxIconaOggettoSelezionato.Image = Me.Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.IMMAGINE_VUOTA)
                End If

            ' Same warning and placeholder as the other branches, but using the enterprise-service
            ' authorization query.
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                If Me.ModuliComuni_inherited.ServizioEnterpriseAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.SIDOggettoSelezionato_internal) = False Then
                    MsgBox(My.Resources.L_oggetto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.È_necessario_selezionare_un_nuovo_oggetto_per_il_ticket, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Me.LabelOggettoSelezionato.Text = STRINGA_DESCRIZIONE_OGGETTO_PREDEFINITA
                    Me.PictureBoxIconaOggettoSelezionato.Image = Me.Icone_inherited.ImageListIconeDinamiche_internal.Images(Icone_inherited.IMMAGINE_VUOTA)
                End If

        End Select

    End Sub

#End Region

#Region " Property "

    ''' <summary>
    ''' Exposes the selected type. Callers should read it together with SIDOggettoSelezionato,
    ''' because this class interprets the Guid differently for each type.
    ''' </summary>
    Public ReadOnly Property TipoOggettoSelezionato() As TipoOggettoChiamata
        Get
            Return Me.TipoOggettoSelezionato_internal
        End Get
    End Property

    ''' <summary>
    ''' Exposes the Guid of the selected object. It changes only in CaricaDati or after an
    ''' authorized pick in ButtonSfogliaOggetto_Click.
    ''' </summary>
    Public ReadOnly Property SIDOggettoSelezionato() As Guid
        Get
            Return Me.SIDOggettoSelezionato_internal
        End Get
    End Property

#End Region

#Region " Eventi "

    ''' <summary>
    ''' Chooses the object in two steps. The first dialog picks the object type, and the second
    ''' searches objects of that type, filtered by organization and the three problem levels. The
    ''' type field is set before the search dialog and rolled back on cancel or on a failed
    ''' authorization. Only an authorized pick replaces the Guid, marks the control dirty and
    ''' re-renders. If the first dialog returns a value that matches no branch, such as the default
    ''' or empty type, nothing changes.
    ''' </summary>
    Private Sub ButtonSfogliaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaOggetto.Click

        Dim FormSceltaTipoOggettoDaSelezionare As FormSceltaTipoOggettoDaSelezionare350 = New FormSceltaTipoOggettoDaSelezionare350
        Dim TipoOggettoSelezionatoFormSceltaTipoOggettoDaSelezionare As TipoOggettoChiamata
        Dim FormSelezionaOggettoAutorizzatoInChiamata As FormSelezionaOggettoAutorizzatoInChiamata350 = New FormSelezionaOggettoAutorizzatoInChiamata350
        Dim SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata As Guid
        ' Saved here so that every abandoned branch can restore the type that belongs with the
        ' current Guid.
        Dim TipoOggettoPrecedente As TipoOggettoChiamata = Me.TipoOggettoSelezionato_internal

        TipoOggettoSelezionatoFormSceltaTipoOggettoDaSelezionare = FormSceltaTipoOggettoDaSelezionare.ShowDialogConDati(ConfigurazioneLanleRix_inherited)

        Select Case TipoOggettoSelezionatoFormSceltaTipoOggettoDaSelezionare

            ' A hardware search is run with TipoRicerca.CERCA_HARDWARE.
            Case TipoOggettoChiamata.OGGETTO_HARDWARE

                'Ricerca un oggetto di tipo hardware
                Me.TipoOggettoSelezionato_internal = TipoOggettoChiamata.OGGETTO_HARDWARE

                'Scelta dell'oggetto
                SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata = FormSelezionaOggettoAutorizzatoInChiamata.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_HARDWARE, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                ' Cancelling the object dialog returns GUID_NULLO and ends here, and the type set
                ' just above goes back to the one paired with the previous object ID.
                If SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata = GUID_NULLO Then Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente : Exit Sub

                'Inserimento delle variazioni di stato per il timeline
                Me.EseguiEventoClasseBaseValoriModificati()

                'Se le ricerche hanno trovato l'oggetto e questo è autorizzato per il tipo di problema lo setto
                If Me.ModuliComuni_inherited.OggettoHardwareAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata) = True Then
                    ' The Guid is replaced only after the authorization query succeeds. Setting
                    ' the dirty flag then makes the render reload the icon and description for the
                    ' new pair.
                    Me.SIDOggettoSelezionato_internal = SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata
                    Me.SwControlloDaAggiornare_inherited = True
                    Me.RenderizzaControllo()
                Else
                    ' When the pick is rejected, the change event above has already been raised.
                    ' The Guid stays the same, and the line below puts back the type that matches
                    ' it.
                    MsgBox(My.Resources.L_oggetto_hardware_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corrente, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente
                End If

            ' A workstation search is run with TipoRicerca.CERCA_POSTAZIONE; after that, the steps
            ' are the same as in the hardware branch.
            Case TipoOggettoChiamata.POSTAZIONE

                'Ricerca un oggetto di tipo postazione
                Me.TipoOggettoSelezionato_internal = TipoOggettoChiamata.POSTAZIONE

                'Scelta dell'oggetto
                SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata = FormSelezionaOggettoAutorizzatoInChiamata.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_POSTAZIONE, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                If SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata = GUID_NULLO Then Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente : Exit Sub

                'Inserimento delle variazioni di stato per il timeline
                Me.EseguiEventoClasseBaseValoriModificati()

                'Se le ricerche hanno trovato l'oggetto e questo è autorizzato per il tipo di problema lo setto
                If Me.ModuliComuni_inherited.PostazioneAutorizzataPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata) = True Then
                    ' Authorized workstation: store its Guid, mark dirty and re-render so the
                    ' workstation icon and description are loaded.
                    Me.SIDOggettoSelezionato_internal = SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata
                    Me.SwControlloDaAggiornare_inherited = True
                    Me.RenderizzaControllo()
                Else
                    ' Rejected workstation: the Guid is left unchanged and the previous type is
                    ' restored.
                    MsgBox(My.Resources.La_postazione_selezionata_non_è_autorizzata_per_il_tipo_di_problema_corrente, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente
                End If

            ' The enterprise branch follows the other two, using
            ' TipoRicerca.CERCA_SERVIZIO_ENTERPRISE and its own authorization query.
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                'Ricerca un oggetto di tipo servizio enterprise
                Me.TipoOggettoSelezionato_internal = TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                'Scelta dell'oggetto
                SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata = FormSelezionaOggettoAutorizzatoInChiamata.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, TipoRicerca.CERCA_SERVIZIO_ENTERPRISE, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
                If SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata = GUID_NULLO Then Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente : Exit Sub

                'Inserimento delle variazioni di stato per il timeline
                Me.EseguiEventoClasseBaseValoriModificati()

                'Se le ricerche hanno trovato l'oggetto e questo è autorizzato per il tipo di problema lo setto
                If Me.ModuliComuni_inherited.ServizioEnterpriseAutorizzatoPerTipoProblema(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata) = True Then
                    ' Authorized enterprise service: store its Guid, mark dirty and re-render.
                    Me.SIDOggettoSelezionato_internal = SIDOggettoSelezionatoFormSelezionaOggettoAutorizzatoInChiamata
                    Me.SwControlloDaAggiornare_inherited = True
                    Me.RenderizzaControllo()
                Else
                    MsgBox(My.Resources.Il_servizio_enterprise_selezionato_non_è_autorizzato_per_il_tipo_di_problema_corrente, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Me.TipoOggettoSelezionato_internal = TipoOggettoPrecedente
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Opens the detail form for the current object type, with a wait cursor while it runs.
    ''' Hardware opens directly by Guid. A workstation or an enterprise service first needs its
    ''' position read from the database through ByRef outputs, and the returned error text is shown
    ''' if that read fails. The default or empty type opens no form.
    ''' </summary>
    Private Sub ButtonMostraOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMostraOggetto.Click

        Me.Cursor = Cursors.WaitCursor

        Dim DescrizioneErroreInserimentoPosizionePostazione As String
        Dim DescrizioneErroreInserimentoPosizioneServizioEnterprise As String

        Select Case Me.TipoOggettoSelezionato_internal

            Case TipoOggettoChiamata.OGGETTO_HARDWARE

                Dim FormSchedaHardware As New FormSchedaHardware350
                FormSchedaHardware.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal)

            Case TipoOggettoChiamata.POSTAZIONE

                Dim FormSchedaPostazione As New FormSchedaPostazione351
                Dim SIDSedeFisica As Guid
                Dim SIDUtenteFinale As Guid
                Dim SIDCommessa As Guid
                Dim SIDUbicazione As Guid
                Dim SIDAmbiente As Guid

                ' On success, the five position Guids are filled ByRef and passed on to the
                ' workstation form. On failure, the error string holds the text shown below.
                If Me.ModuliComuni_inherited.LeggiPosizionePostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal, SIDSedeFisica, SIDUtenteFinale, SIDCommessa, SIDUbicazione, SIDAmbiente, DescrizioneErroreInserimentoPosizionePostazione) = True Then
                    FormSchedaPostazione.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, SIDSedeFisica, SIDUtenteFinale, SIDCommessa, SIDUbicazione, SIDAmbiente, Me.SIDOggettoSelezionato_internal)
                Else
                    MsgBox(DescrizioneErroreInserimentoPosizionePostazione, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                Dim FormProprietàServizioEnterprise As New FormProprietàServizioEnterprise350
                Dim SIDSedeServizioEnterprise As Guid
                Dim DescrizioneServizioEnterprise As String

                ' On success, only the site Guid is filled and passed to the enterprise-service
                ' form. On failure, the error string holds the message.
                If Me.ModuliComuni_inherited.LeggiPosizioneServizioEnterprise(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDOggettoSelezionato_internal, SIDSedeServizioEnterprise, DescrizioneErroreInserimentoPosizioneServizioEnterprise) = True Then
                    FormProprietàServizioEnterprise.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, SIDSedeServizioEnterprise, Me.SIDOggettoSelezionato_internal, DescrizioneServizioEnterprise)
                Else
                    MsgBox(DescrizioneErroreInserimentoPosizioneServizioEnterprise, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

        End Select

        ' Runs for every type, including when no form opened, so the icon, description and
        ' show-button state are read again from the database after the detail form closes.
        Me.SwControlloDaAggiornare_inherited = True
        Me.RenderizzaControllo()
        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
