' Lets the user choose a mail notification's event, recipient kind and object type, plus an
' organization, supplier and contract scope read from SQL Server, and keeps each choice in a
' private field that the read-only properties return. Six ImageComboBoxes form a cascade: the
' event decides which send and object types are offered and whether supplier and contract scopes
' apply, the organization filters suppliers, and organization plus supplier filter contracts. Each
' list routine clears its combo, rebuilds it and reselects the stored value by comparing item
' tags, falling back to index 0. The SelectedIndexChanged handlers store the new tag, raise
' ValoriModificati outside initial loading, and rebuild the lists below them.
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

''' <summary>
''' User control for choosing a mail notification's event, recipient, object type and
''' organization/supplier/contract scope. CaricaDatiIniziali must run before any CaricaComboBox
''' routine, because it creates Icone_internal and LogiXSP_internal, which those routines use. The
''' current choices are read back through the read-only properties.
''' </summary>
Public Class ControlloSelezioneEventoMail350
    ''' <summary>
    ''' Set by the first InizializzaControllo call and never reset, so the connection settings, the
    ''' SP object and the configuration are fixed for the life of the control instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' True only while CaricaDatiIniziali runs. The six SelectedIndexChanged handlers read it to
    ''' decide whether to raise ValoriModificati, but they rebuild the dependent lists either way.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Server and database from the first initialization. Each scope routine passes them to
    ''' StringaConnessione whenever it opens a new connection, which can happen long after
    ''' initialization.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Its StringaConnessione builds the connection string for the three scope queries, and its
    ''' SPLeggiConfigurazione supplies the configuration once at initialization.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Holds ImageListDinamica and the image keys. Every entry in every combo takes its picture
    ''' from here, so it must exist before any list routine runs.
    ''' </summary>
    Private Icone_internal As Icone
    ''' <summary>
    ''' Both configuration fields are handed to SPLeggiConfigurazione, and only the emulated one is
    ''' read by the list routines.
    ''' </summary>
    Private TipoConfigurazioneReale_internal As ConfigurazioneLanleRix
    ''' <summary>
    ''' Compared with SMALLBUSINESS in the event list to drop every ticket event, and with
    ''' Enterprise in the object-type list to add the enterprise service entry.
    ''' </summary>
    Private TipoConfigurazioneEmulata_internal As ConfigurazioneLanleRix
    ''' <summary>
    ''' Current event. CaricaComboBoxTipiEvento matches items against it, and the event handler
    ''' switches on it to choose which lists to rebuild.
    ''' </summary>
    Private TipoEventoSelezionato_internal As MailTipoEvento
    ''' <summary>
    ''' Stored object type and send type. Their handlers overwrite them with the tag of whatever
    ''' entry a rebuild selects, so a value the current event does not offer is replaced by the
    ''' fallback at index 0 once the combo reports the selection.
    ''' </summary>
    Private TipoOggettoSelezionato_internal As TipoOggettoChiamata
    Private TipoInvioSelezionato_internal As MailTipoInvio
    ''' <summary>
    ''' Scope SIDs. GUID_NULLO stands for the "all" entry of each list, and each scope routine
    ''' matches it to index 0 before any row is read.
    ''' </summary>
    Private SIDOrganizzazioneSelezionato_internal As Guid
    Private SIDFornitoreSelezionato_internal As Guid
    Private SIDContrattoSelezionato_internal As Guid

    ''' <summary>
    ''' Raised when a scope query fails and the corresponding combo is switched to the "access
    ''' denied" entry.
    ''' </summary>
    Public Event ErroreSelezione()
    ''' <summary>
    ''' Raised on every selection change except while CaricaDatiIniziali is filling the combos.
    ''' </summary>
    Public Event ValoriModificati()

#Region "Inizializzazione"
    ''' <summary>
    ''' The body runs only on the first call. Later calls keep the first server, database and
    ''' timeout even when different values are passed.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' The guard makes SPLeggiConfigurazione run at most once, so the emulated configuration
        ' that filters the lists is the one read on the first call.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' Kept in fields because the scope queries run later, from the SelectedIndexChanged
            ' handlers, and have no other way to reach the server and database.
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' Every query builds its connection string through
            ' LogiXSP_internal.StringaConnessione, using the stored server and database.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ' TipoConfigurazioneEmulata_internal is passed here and later decides which entries
            ' the lists offer. Asset hides the ticket events, and Enterprise adds the enterprise
            ' service object type.
            LogiXSP_internal.SPLeggiConfigurazione(NomeServer, NomeDatabase, TipoConfigurazioneReale_internal, TipoConfigurazioneEmulata_internal)
            ' Created after the configuration read. The list routines dereference it for every
            ' entry they add.
            Icone_internal = New Icone
        End If
    End Sub

    ''' <summary>
    ''' Stores the initial selection, then fills all six combos in dependency order. The stored
    ''' values are only wishes: each list routine selects index 0 when the wished value is not among
    ''' its entries.
    ''' </summary>
    Public Sub CaricaDatiIniziali(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal TipoEventoSelezionato As MailTipoEvento, ByVal TipoInvioSelezionato As MailTipoInvio, ByVal TipoOggettoSelezionato As TipoOggettoChiamata, ByVal SIDOrganizzazioneSelezionato As Guid, ByVal SIDFornitoreSelezionato As Guid, ByVal SIDContrattoSelezionato As Guid)
        ' While this flag is set, the SelectedIndexChanged handlers still run and still reload the
        ' dependent combos. Only ValoriModificati is suppressed, so filling the combos here is not
        ' reported as a user change.
        SwControlloInCaricamento_internal = True

        ' Must come before the list calls because the event list reads the emulated configuration
        ' and every list routine uses Icone_internal.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' The stored values must be in place before the combos are filled. Each CaricaComboBox
        ' routine picks its selected entry by comparing item tags with these fields.
        TipoEventoSelezionato_internal = TipoEventoSelezionato
        ' Once a combo selects an entry and reports it, its handler replaces the matching field
        ' with that entry's tag. For example, a stored INVIO_A_OPERATORE with the event
        ' TICKET_APERTURA ends as INVIO_PERSONALIZZATO, because Apertura offers no operator entry.
        TipoOggettoSelezionato_internal = TipoOggettoSelezionato
        TipoInvioSelezionato_internal = TipoInvioSelezionato
        SIDOrganizzazioneSelezionato_internal = SIDOrganizzazioneSelezionato
        SIDFornitoreSelezionato_internal = SIDFornitoreSelezionato
        SIDContrattoSelezionato_internal = SIDContrattoSelezionato

        ' The order matters. The send-type, object-type, supplier and contract lists all read the
        ' selected event. Suppliers also read the selected organization, and contracts read both
        ' organization and supplier. Moving a call earlier would make it read an empty or stale
        ' selection.
        CaricaComboBoxTipiEvento()
        ' Send and object types read the event combo's selected item, not the stored field, so
        ' they need the event list filled first.
        CaricaComboBoxTipiInvio()
        CaricaComboBoxTipiOggetto()
        ' Organizations do not depend on the event, but they must come before suppliers because
        ' the supplier query reads the organization combo's selected tag.
        CaricaComboBoxOrganizzazioni()
        CaricaComboBoxFornitori()
        ' Contracts come last because their query reads both the organization and supplier
        ' selections.
        CaricaComboBoxContratti()

        ' From here on, every selection change in any of the six combos raises ValoriModificati.
        SwControlloInCaricamento_internal = False
    End Sub
#End Region

#Region "Procedure di caricamento"
    ''' <summary>
    ''' Load sets the label texts, the transparent backgrounds and the tab order. It does not fill
    ''' the combos.
    ''' </summary>
    Private Sub ControlloSelezioneEventoMail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Counter that hands out consecutive TabIndex values to the two group boxes and the six
        ' combos.
        Dim Indice As Integer = 0

        ' Carica il testo delle etichette
        GlobalizzaControlli()

        ' Imposta lo sfondo trasparente delle etichette
        LabelTipoEvento.BackColor = Color.Transparent
        LabelTipoOggetto.BackColor = Color.Transparent
        LabelTipoInvio.BackColor = Color.Transparent
        LabelOrganizzazione.BackColor = Color.Transparent
        LabelFornitore.BackColor = Color.Transparent
        LabelContratto.BackColor = Color.Transparent

        ' Imposta l'ordine di tabulazione
        Indice = 0

        ' TabIndex is relative to the parent container. The two group boxes are ordered among
        ' themselves, and each combo is ordered inside its own group box. In the first group, the
        ' resulting tab order is event, object type, then send type.
        GroupBoxTipoMessaggio.TabIndex = Indice
        Indice += 1
        ImageComboBoxTipoEvento.TabIndex = Indice
        Indice += 1
        ImageComboBoxTipoOggetto.TabIndex = Indice
        Indice += 1
        ImageComboBoxTipoInvio.TabIndex = Indice
        Indice += 1

        GroupBoxAmbito.TabIndex = Indice
        Indice += 1
        ' Inside the scope group the tab order follows the cascade: organization, then supplier,
        ' then contract.
        ImageComboBoxAmbitoOrganizzazione.TabIndex = Indice
        Indice += 1
        ImageComboBoxAmbitoFornitore.TabIndex = Indice
        Indice += 1
        ImageComboBoxAmbitoContratto.TabIndex = Indice
    End Sub

    ''' <summary>
    ''' Every text comes from My.Resources, so the labels follow the resource culture in effect when
    ''' the control loads.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        ' Carica il titolo del controllo
        Me.Text = My.Resources.Salva_come

        ' The group box captions are set here together with the labels that sit inside them.
        GroupBoxTipoMessaggio.Text = My.Resources.Tipo_messaggio
        LabelTipoOggetto.Text = My.Resources.Tipo_oggetto
        LabelTipoEvento.Text = My.Resources.Tipo_evento
        GroupBoxAmbito.Text = My.Resources.Ambito
        LabelOrganizzazione.Text = My.Resources.Organizzazione
        LabelFornitore.Text = My.Resources.Fornitore
        LabelContratto.Text = My.Resources.Contratto
    End Sub

    ''' <summary>
    ''' Each entry shows the IMMAGINE_EVENTO image, carries the enum value in Tag, and joins a group
    ''' label from the resources with a lowercased detail in parentheses. Under the SMALLBUSINESS
    ''' emulated configuration only the two asset creation events are listed.
    ''' </summary>
    Public Sub CaricaComboBoxTipiEvento()
        ' Receives the position that Items.Add gives the entry just added, which becomes the
        ' selection target when the tags match.
        Dim Indice As Integer
        ' Starts at 0, so the first listed entry is the fallback when no entry matches the stored
        ' event.
        Dim IndiceSelezione As Integer

        ' Walks the numeric values 0 to 33 of MailTipoEvento, and a value without a matching Case
        ' adds nothing. Entries therefore appear in enum order, not in the order of the Case
        ' blocks. Once values are skipped, a combo index no longer equals the enum value, which is
        ' why the selection is matched through Tag.
        For MailTipoEvento As MailTipoEvento = 0 To 33
            ' Inside the loop the name MailTipoEvento refers to the loop variable, which is why
            ' every Case label writes the enum with its full namespace.
            Select Case MailTipoEvento
                Case LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE
                    Dim currentImageControlItem As New ImageControlItem

                    ' IndexOfKey returns -1 for a missing key, and the ImageCollection indexer
                    ' throws on -1. IMMAGINE_EVENTO must therefore be a key of ImageListDinamica.
                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    ' The enum value is boxed into Tag. The dependent routines and the handler
                    ' unbox it with CType, so Tag must keep the MailTipoEvento type.
                    currentImageControlItem.Tag = MailTipoEvento
                    ' ToLower follows the current culture, so the detail part appears in lowercase
                    ' inside the parentheses after the group label.
                    currentImageControlItem.Text = My.Resources.Gestione_asset & " (" & My.Resources.Nuovo_oggetto_hardware.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    ' The comparison runs after Add, so IndiceSelezione records the position the
                    ' entry really got. With only the two creation events listed, the workstation
                    ' entry sits at index 1 whatever its enum value is.
                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                ' The workstation creation event is listed under every configuration, like the
                ' hardware object creation event above it.
                Case LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE
                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Gestione_asset & " (" & My.Resources.Nuova_postazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_APERTURA
                    ' When the emulated configuration is Asset, every ticket event is skipped.
                    ' Only the two creation events (hardware object and workstation) remain.
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Apertura.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_MODIFICA
                    ' Each ticket Case repeats the SMALLBUSINESS test of the opening event, so
                    ' under that configuration no ticket entry is added.
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Cambiamento.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_MODIFICA_TIPO_PROBLEMA
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Cambiamento_del_tipo_di_problema.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_MODIFICA_OGGETTO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Cambiamento_dell_oggetto.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_MODIFICA_FORNITORE_O_CONTRATTO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Cambiamento_del_fornitore_o_del_contratto.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_APPROVAZIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Approvazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_DISAPPROVAZIONE_E_CHIUSURA
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Disapprovazione_e_chiusura.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIMOZIONE_APPROVAZIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_approvazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIMOZIONE_DISAPPROVAZIONE_E_RIAPERTURA
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_della_disapprovazione_e_riapertura.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                ' Besides Apertura and the two creation events, this is the only event with its
                ' own send-type list in CaricaComboBoxTipiInvio.
                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIASSEGNAZIONE_A_GRUPPO_SUPPORTO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riassegnazione_a_gruppo_di_supporto.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                ' Assignment to an operator is one of the events that gets the full list in
                ' CaricaComboBoxTipiInvio, including the operator entry.
                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_ASSEGNAZIONE_A_OPERATORE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Assegnazione_a_operatore.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_AVVIO_LAVORAZIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Avvio_della_lavorazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_ARRESTO_LAVORAZIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Arresto_della_lavorazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_manuale_di_un_periodo_di_lavorazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_SOSPENSIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Sospensione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIATTIVAZIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riattivazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_CHIUSURA
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Chiusura.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_VALUTAZIONE_CHIUSURA
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Valutazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIAPERTURA
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riapertura.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_INSERIMENTO_NOTA
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Aggiunta_di_una_nota_di_lavorazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_INSERIMENTO_DOCUMENTO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Aggiunta_di_un_documento.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIMOZIONE_DOCUMENTO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_un_documento.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_INSERIMENTO_CONDIVISIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Aggiunta_di_una_condivisione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIMOZIONE_CONDIVISIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_una_condivisione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_INSERIMENTO_SERVIZIO_ACCESSORIO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_di_un_servizio_accessorio.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_un_servizio_accessorio.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_ANNULLAMENTO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Annullamento.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIPRISTINO
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Ripristino.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice

                ' Last listed event. Enum values in the loop range that match none of these Cases
                ' leave the combo unchanged for that iteration.
                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_ELIMINAZIONE
                    If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then Continue For

                    Dim currentImageControlItem As New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                    currentImageControlItem.Tag = MailTipoEvento
                    currentImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Eliminazione.ToLower & ")"

                    Indice = ImageComboBoxTipoEvento.Items.Add(currentImageControlItem)

                    If TipoEventoSelezionato_internal = MailTipoEvento Then IndiceSelezione = Indice
            End Select

        Next

        ' IndiceSelezione starts at 0, so when the stored event is not listed (for example a
        ' ticket event under the Asset configuration), the first entry is selected instead. When
        ' the combo reports the change, ImageComboBoxTipoEvento_SelectedIndexChanged stores that
        ' event and reloads the dependent combos.
        ImageComboBoxTipoEvento.SelectedIndex = IndiceSelezione
    End Sub

    ''' <summary>
    ''' Rebuilds the recipient list for the selected event; with no event selected, the combo is
    ''' left empty and disabled. The recipients offered depend only on the event. The two creation
    ''' events offer only the custom send. Apertura adds user, support group and shared people.
    ''' RiassegnazioneGruppoSupporto also adds previous operator and previous support group. Every
    ''' other event offers custom, user, operator, support group and shared people.
    ''' </summary>
    Public Sub CaricaComboBoxTipiInvio()
        ' Position returned by Items.Add for each send entry, compared with the stored send type
        ' right after.
        Dim Indice As Integer
        Dim IndiceSelezione As Integer
        ' Read from the event combo's selected item, so the send list always matches the event on
        ' screen, even while the stored field still holds an older value.
        Dim currentMailTipoEvento As MailTipoEvento
        ' Reused for every entry: it is set, copied into the new item's Tag, then compared with
        ' the stored send type.
        Dim currentMailTipoInvio As MailTipoInvio
        Dim currentImageControlItem As ImageControlItem

        ' Re-enabled on every rebuild. Only the branch with no selected event disables it again.
        ImageComboBoxTipoInvio.Enabled = True
        ' Emptied first, so entries offered for the previous event do not remain after the event
        ' changes.
        ImageComboBoxTipoInvio.Clear()

        If ImageComboBoxTipoEvento.SelectedItem IsNot Nothing Then
            ' Unboxes the event stored in the selected item's Tag by CaricaComboBoxTipiEvento.
            currentMailTipoEvento = CType(ImageComboBoxTipoEvento.SelectedItem.Tag, MailTipoEvento)

            Select Case currentMailTipoEvento
                ' Both creation events get a single entry, so any stored send type ends on index
                ' 0, the custom send.
                Case LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE, LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE
                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_PERSONALIZZATO

                    currentImageControlItem = New ImageControlItem

                    ' Every send entry uses the IMMAGINE_EMAIL image, resolved through IndexOfKey
                    ' like the event images.
                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_personalizzato

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                ' Apertura offers four entries: custom 0, user 1, support group 2, shared people
                ' 3. A stored INVIO_A_GRUPPO_SUPPORTO selects index 2.
                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_APERTURA
                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_PERSONALIZZATO

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_personalizzato

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    ' A new item object is created for each entry, so reusing the variable does
                    ' not change the Tag of items already added.
                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_UTENTE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_all_utente

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_al_gruppo_di_supporto

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invia_alle_persone_in_condivisione

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                Case LanleRix.StoredProcedures.MailTipoEvento.TICKET_RIASSEGNAZIONE_A_GRUPPO_SUPPORTO

                    ' Six entries here: custom 0, user 1, previous operator 2, support group 3,
                    ' previous support group 4, shared people 5.
                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_PERSONALIZZATO

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_personalizzato

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_UTENTE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_all_utente

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    ' Previous operator and previous support group appear only for this event.
                    ' Under any other event a stored value of either falls back to index 0.
                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_OPERATORE_PRECEDENTE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_all_operatore_precedente

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_al_gruppo_di_supporto

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_al_gruppo_di_supporto_precedente

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invia_alle_persone_in_condivisione

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                ' Covers every listed event not named above, which includes all ticket events
                ' except Apertura and reassignment to a support group.
                Case Else
                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_PERSONALIZZATO

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_personalizzato

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_UTENTE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_all_utente

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    ' The operator entry appears only in this branch. Here the list is custom 0,
                    ' user 1, operator 2, support group 3, shared people 4, so a stored
                    ' INVIO_A_OPERATORE selects index 2.
                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_OPERATORE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_all_operatore

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invio_al_gruppo_di_supporto

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

                    currentMailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

                    currentImageControlItem = New ImageControlItem

                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    currentImageControlItem.Tag = currentMailTipoInvio
                    currentImageControlItem.Text = My.Resources.Invia_alle_persone_in_condivisione

                    Indice = ImageComboBoxTipoInvio.Items.Add(currentImageControlItem)

                    If TipoInvioSelezionato_internal = currentMailTipoInvio Then IndiceSelezione = Indice

            End Select

            ' IndiceSelezione defaults to 0. A stored send type that this event does not offer
            ' falls back to the first entry, which is always the custom (SoloParametrico) send.
            ImageComboBoxTipoInvio.SelectedIndex = IndiceSelezione
        Else
            ' With no event selected, the combo stays empty and disabled and no SelectedIndex is
            ' set, so the stored send type keeps its previous value.
            ImageComboBoxTipoInvio.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the object-type list for the selected event; it is empty and disabled when no event
    ''' is selected. Creation events offer only their own object type. Every other event offers the
    ''' generic entry, the enterprise service (Enterprise configuration only), workstation and
    ''' hardware object.
    ''' </summary>
    Public Sub CaricaComboBoxTipiOggetto()
        ' Position returned by Items.Add, compared with the stored object type after each entry.
        Dim Indice As Integer
        Dim IndiceSelezione As Integer
        Dim currentMailTipoEvento As MailTipoEvento
        Dim currentTipoOggettoChiamata As TipoOggettoChiamata
        Dim currentImageControlItem As ImageControlItem

        ' Re-enabled and emptied on each rebuild, like the send list.
        ImageComboBoxTipoOggetto.Enabled = True
        ImageComboBoxTipoOggetto.Clear()
        If ImageComboBoxTipoEvento.SelectedItem IsNot Nothing Then
            ' Uses the event shown in the event combo, the same source as the send list.
            currentMailTipoEvento = CType(ImageComboBoxTipoEvento.SelectedItem.Tag, MailTipoEvento)
            ' VB evaluates comparisons left to right at one precedence level, so this reads
            ' ((event = OggettoHardwareCreato) = False) And ((event = PostazioneCreata) = False).
            ' It is true only when the event is neither creation event. And does not
            ' short-circuit, so both sides are always evaluated.
            If currentMailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE = False And currentMailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE = False Then
                currentImageControlItem = New ImageControlItem
                ' Added first, so the generic entry is the index-0 fallback for every event except
                ' the two creation events.
                currentTipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO))
                currentImageControlItem.Tag = currentTipoOggettoChiamata
                currentImageControlItem.Text = My.Resources.Tutti_i_tipi_di_oggetto_messaggio_generico
                Indice = ImageComboBoxTipoOggetto.Items.Add(currentImageControlItem)
                If TipoOggettoSelezionato_internal = currentTipoOggettoChiamata Then IndiceSelezione = Indice

                ' The service entry exists only when the emulated configuration is Enterprise.
                ' Under any other configuration, a stored Servizio selection falls back to index
                ' 0, the generic Ignoto entry.
                If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.Enterprise Then
                    currentImageControlItem = New ImageControlItem
                    currentTipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE))
                    currentImageControlItem.Tag = currentTipoOggettoChiamata
                    currentImageControlItem.Text = My.Resources.Messaggio_per_servizio_enterprise
                    Indice = ImageComboBoxTipoOggetto.Items.Add(currentImageControlItem)
                    If TipoOggettoSelezionato_internal = currentTipoOggettoChiamata Then IndiceSelezione = Indice
                End If

                ' Under Enterprise the list is generic 0, service 1, workstation 2, hardware 3.
                ' Elsewhere workstation and hardware move to 1 and 2, so a stored OGGETTO_HARDWARE
                ' selects index 3 or 2.
                currentImageControlItem = New ImageControlItem
                currentTipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.Postazione
                currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE))
                currentImageControlItem.Tag = currentTipoOggettoChiamata
                currentImageControlItem.Text = My.Resources.Messaggio_per_postazione
                Indice = ImageComboBoxTipoOggetto.Items.Add(currentImageControlItem)
                If TipoOggettoSelezionato_internal = currentTipoOggettoChiamata Then IndiceSelezione = Indice

                currentImageControlItem = New ImageControlItem
                currentTipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OGGETTO_HARDWARE))
                currentImageControlItem.Tag = currentTipoOggettoChiamata
                currentImageControlItem.Text = My.Resources.Messaggio_per_oggetto_hardware
                Indice = ImageComboBoxTipoOggetto.Items.Add(currentImageControlItem)
                If TipoOggettoSelezionato_internal = currentTipoOggettoChiamata Then IndiceSelezione = Indice
            ElseIf currentMailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE Then
                currentImageControlItem = New ImageControlItem
                currentTipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.Postazione
                currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE))
                currentImageControlItem.Tag = currentTipoOggettoChiamata
                currentImageControlItem.Text = My.Resources.Messaggio_per_postazione
                Indice = ImageComboBoxTipoOggetto.Items.Add(currentImageControlItem)
                If TipoOggettoSelezionato_internal = currentTipoOggettoChiamata Then IndiceSelezione = Indice
            Else
                ' Only ASSET_INSERIMENTO_OGGETTO_HARDWARE reaches this branch: the first test
                ' excluded both creation events, and the ElseIf took the workstation one.
                currentImageControlItem = New ImageControlItem
                currentTipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OGGETTO_HARDWARE))
                currentImageControlItem.Tag = currentTipoOggettoChiamata
                currentImageControlItem.Text = My.Resources.Messaggio_per_oggetto_hardware
                Indice = ImageComboBoxTipoOggetto.Items.Add(currentImageControlItem)
                If TipoOggettoSelezionato_internal = currentTipoOggettoChiamata Then IndiceSelezione = Indice
            End If
            ' With IndiceSelezione left at 0, an object type that is not listed falls back to the
            ' first entry.
            ImageComboBoxTipoOggetto.SelectedIndex = IndiceSelezione
        Else
            ' With no event selected, the object list stays empty and disabled, and the stored
            ' object type is left as it was.
            ImageComboBoxTipoOggetto.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the organization scope list. Index 0 is always "all organizations", tagged GUID_NULLO.
    ''' Real organizations follow in description order, each tagged with its SID.
    ''' </summary>
    Public Sub CaricaComboBoxOrganizzazioni()
        Dim Connessione As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean = False
        Dim LogMessaggio As String = ""
        Dim currentImageControlItem As ImageControlItem
        ' Hold the row being read. Column 0 is the SID and column 1 the description, in the order
        ' of the select list.
        Dim currentSIDOrganizzazione As Guid = GUID_NULLO
        Dim currentDescrizioneOrganizzazione As String = ""
        Dim Indice = 0
        Dim IndiceSelezione = 0
        Dim NumeroOrganizzazioni As Integer = 0

        ' Emptied before the "all" entry is added, so the combo is rebuilt from scratch on each
        ' call.
        ImageComboBoxAmbitoOrganizzazione.Clear()
        ImageComboBoxAmbitoOrganizzazione.Enabled = True

        NumeroOrganizzazioni = 0

        ' Crea la voce per tutte le organizzazioni
        currentImageControlItem = New ImageControlItem
        ' The organization image is looked up by indexing the image list with
        ' IMMAGINE_ORGANIZZAZIONE directly, not through IndexOfKey as in the event and send lists.
        currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
        currentImageControlItem.Text = My.Resources.TUTTE_LE_ORGANIZZAZIONI
        ' When this entry is selected, the supplier and contract routines read this GUID_NULLO tag
        ' and pass it to their queries.
        currentImageControlItem.Tag = GUID_NULLO

        ' The combo was just cleared, so Add places the "all" entry at index 0.
        Indice = ImageComboBoxAmbitoOrganizzazione.Items.Add(currentImageControlItem)

        ' A stored SID of GUID_NULLO means "all organizations". A stored SID that matches no row
        ' also ends on index 0, because IndiceSelezione starts there.
        If SIDOrganizzazioneSelezionato_internal = GUID_NULLO Then IndiceSelezione = Indice

        ' If the connection cannot be opened, the list keeps only the "all" entry and
        ' ErroreSelezione is not raised. Only a failing query reports an error.
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' A failure to open leaves Errore set, which skips the query and the error entry, so
            ' only the "all" entry remains.
            Connessione.Open()
        Catch exc As Exception
            Errore = True
            Dim errore_msg = exc.Message
        End Try

        If Not Errore Then
            NumeroOrganizzazioni += 1

            ' The query takes no parameter and lists every organization in the table.
            LogMessaggio = "Select SIDOrganizzazione, DescrizioneOrganizzazione"
            LogMessaggio &= " from Organizzazioni"
            LogMessaggio &= " order by DescrizioneOrganizzazione"

            Errore = False
            ' The command text is fixed and takes no parameter.
            ComandoSql = New SqlCommand(LogMessaggio, Connessione)

            Try
                ' A failing query takes the Else branch below, which adds the "access denied"
                ' entry.
                Reader = ComandoSql.ExecuteReader()
            Catch exc As Exception
                Errore = True
                Dim errore_msg = exc.Message
            End Try

            If Not Errore Then
                With Reader
                    ' With no rows the list keeps only the "all" entry, and the stored SID then
                    ' matches nothing, leaving index 0.
                    If .HasRows Then
                        ' Each row becomes one entry, appended in the order the query returns
                        ' them, which is by description.
                        While .Read = True

                            currentSIDOrganizzazione = .GetGuid(0)
                            ' GetGuid needs a uniqueidentifier in the first column, and GetString
                            ' throws on a NULL value, so DescrizioneOrganizzazione must not be
                            ' NULL. The description is trimmed before display.
                            currentDescrizioneOrganizzazione = .GetString(1).Trim

                            currentImageControlItem = New ImageControlItem
                            currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            currentImageControlItem.Text = currentDescrizioneOrganizzazione
                            currentImageControlItem.Tag = currentSIDOrganizzazione

                            ' Rows follow the "all" entry, so the first row is at index 1.
                            Indice = ImageComboBoxAmbitoOrganizzazione.Items.Add(currentImageControlItem)

                            ' If the stored SID matches the third row, IndiceSelezione becomes 3,
                            ' because index 0 is the "all" entry.
                            If SIDOrganizzazioneSelezionato_internal = currentSIDOrganizzazione Then IndiceSelezione = Indice

                            NumeroOrganizzazioni += 1
                        End While
                    End If
                    .Close()
                End With

            Else
                ' A failed query leaves the "all" entry plus an "access denied" entry tagged
                ' GUID_NULLO. The combo is disabled and ErroreSelezione is raised. The final
                ' SelectedIndex assignment still runs and, since no row matched, selects index 0.
                currentImageControlItem = New ImageControlItem
                ' The denial entry uses its own image key, IMMAGINE_ORGANIZZAZIONE_VIETATA.
                currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                currentImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                currentImageControlItem.Tag = GUID_NULLO

                ' Added through AddItem, and its position is not recorded because the selection is
                ' forced to index 0 right after.
                ImageComboBoxAmbitoOrganizzazione.AddItem(currentImageControlItem)
                ImageComboBoxAmbitoOrganizzazione.SelectedIndex = 0
                ' Disabled so the user cannot pick either entry. The denial entry's GUID_NULLO tag
                ' would read the same as "all organizations".
                ImageComboBoxAmbitoOrganizzazione.Enabled = False
                ' Raised after the combo is disabled and before the connection is closed and the
                ' final selection is applied.
                RaiseEvent ErroreSelezione()

            End If

            ' The connection is closed only after the reader. On the error path no reader was
            ' opened.
            Connessione.Close()
        End If

        ' This assignment runs on every path, including the error path and the path where the
        ' connection failed.
        ImageComboBoxAmbitoOrganizzazione.SelectedIndex = IndiceSelezione
    End Sub

    ''' <summary>
    ''' Fills the supplier scope list for the selected organization. Index 0 is always "all
    ''' suppliers", tagged GUID_NULLO. For the two creation events, or when no event or organization
    ''' is selected, only that entry is listed. The creation events also disable the combo.
    ''' </summary>
    Public Sub CaricaComboBoxFornitori()
        ' Each connection, command and reader is created anew on every call. None of them is kept
        ' in a field.
        Dim Connessione As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean = False
        Dim LogMessaggio As String = ""
        Dim currentImageControlItem As ImageControlItem
        Dim Indice As Integer = 0
        Dim IndiceSelezione As Integer = 0
        Dim currentMailTipoEvento As MailTipoEvento
        Dim NumeroFornitori As Integer = 0
        Dim currentSIDOrganizzazione As Guid
        ' Starts at GUID_NULLO and then holds each supplier SID as the rows are read.
        Dim currentSIDFornitore As Guid = GUID_NULLO
        Dim currentDescrizioneFornitore As String = ""

        ' Emptied and re-enabled first, so the combo is usable again until a creation event or a
        ' failed first query disables it.
        ImageComboBoxAmbitoFornitore.Clear()
        ImageComboBoxAmbitoFornitore.Enabled = True

        NumeroFornitori = 0

        ' Crea la voce per tutti i fornitori
        currentImageControlItem = New ImageControlItem
        currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
        currentImageControlItem.Text = My.Resources.TUTTI_I_FORNITORI
        currentImageControlItem.Tag = GUID_NULLO

        Indice = ImageComboBoxAmbitoFornitore.Items.Add(currentImageControlItem)

        ' A stored GUID_NULLO selects the "all" entry before any row is read.
        If SIDFornitoreSelezionato_internal = GUID_NULLO Then IndiceSelezione = Indice

        ' With no event selected, no query runs and the list holds only the "all" entry, still
        ' enabled.
        If ImageComboBoxTipoEvento.SelectedItem IsNot Nothing Then
            currentMailTipoEvento = CType(ImageComboBoxTipoEvento.SelectedItem.Tag, MailTipoEvento)

            ' Or evaluates both comparisons, and either creation event disables the combo with
            ' only the "all" entry in it.
            If currentMailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE Or currentMailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE Then
                ImageComboBoxAmbitoFornitore.Enabled = False
            Else
                ' With no organization selected, no query runs.
                If ImageComboBoxAmbitoOrganizzazione.SelectedItem IsNot Nothing Then
                    ' When "all organizations" is selected, this tag is GUID_NULLO, and that value
                    ' is passed to the queries unchanged.
                    currentSIDOrganizzazione = CType(ImageComboBoxAmbitoOrganizzazione.SelectedItem.Tag, Guid)

                    ' Opened once and used by both queries in turn, so the first reader must be
                    ' closed before the second query runs.
                    Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
                    Try
                        ' If the connection cannot be opened, no error entry is added and
                        ' ErroreSelezione is not raised, as in the organization list.
                        Connessione.Open()
                    Catch exc As Exception
                        Errore = True
                        Dim errore_msg = exc.Message
                    End Try

                    If Not Errore Then
                        NumeroFornitori += 1

                        ' The first query fetches only the supplier of the selected organization
                        ' whose SID equals GUID_SISTEMA. At most its first row is used.
                        LogMessaggio = "Select SIDFornitore, DescrizioneFornitore"
                        LogMessaggio &= " from Fornitori"
                        LogMessaggio &= " where SIDOrganizzazione = @SIDOrganizzazione"
                        LogMessaggio &= "   and SIDFornitore = @SIDFornitore"
                        LogMessaggio &= " order by DescrizioneFornitore"

                        Errore = False
                        ' Both parameters are bound by name, so their order in the Parameters
                        ' collection does not matter.
                        ComandoSql = New SqlCommand(LogMessaggio, Connessione)
                        ' AddWithValue infers the parameter type from the Guid, so the parameter
                        ' is sent as a uniqueidentifier.
                        ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", currentSIDOrganizzazione)
                        ' The same GUID_SISTEMA is the match here and the exclusion in the second
                        ' query, so that supplier is never listed twice.
                        ComandoSql.Parameters.AddWithValue("@SIDFornitore", GUID_SISTEMA)

                        Try
                            ' Only a failure here reaches the Else branch with the "access denied"
                            ' entry.
                            Reader = ComandoSql.ExecuteReader()
                        Catch exc As Exception
                            Errore = True
                            Dim errore_msg = exc.Message
                        End Try

                        If Not Errore Then
                            With Reader
                                If .HasRows Then
                                    ' HasRows guarantees at least one row, so the result of Read
                                    ' is not checked. Any further rows are ignored.
                                    .Read()

                                    ' GetGuid and GetString read by position, so the select list
                                    ' must keep the SID first and the description second.
                                    currentSIDFornitore = .GetGuid(0)
                                    currentDescrizioneFornitore = .GetString(1).Trim

                                    currentImageControlItem = New ImageControlItem
                                    currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                                    currentImageControlItem.Text = currentDescrizioneFornitore
                                    currentImageControlItem.Tag = currentSIDFornitore

                                    ' Added right after the "all" entry, so this supplier sits at
                                    ' index 1.
                                    Indice = ImageComboBoxAmbitoFornitore.Items.Add(currentImageControlItem)

                                    ' A stored SID equal to this row's SID selects index 1.
                                    If SIDFornitoreSelezionato_internal = currentSIDFornitore Then IndiceSelezione = Indice

                                    NumeroFornitori += 1
                                End If
                                ' This reader must be closed before the second ExecuteReader on
                                ' the same connection. Unless MARS is enabled, SqlClient throws
                                ' when a second reader is opened while one is still open.
                                .Close()
                            End With

                            ' The second query returns every other supplier of the organization,
                            ' sorted by description. Together with the first query, this keeps the
                            ' GUID_SISTEMA supplier at index 1, right after the "all suppliers"
                            ' entry and ahead of the alphabetical list.
                            LogMessaggio = "Select SIDFornitore, DescrizioneFornitore"
                            LogMessaggio &= " from Fornitori"
                            LogMessaggio &= " where SIDOrganizzazione = @SIDOrganizzazione"
                            ' Under SQL NULL comparison, a row whose SIDFornitore is NULL
                            ' satisfies neither this inequality nor the first query's equality, so
                            ' such rows are never listed.
                            LogMessaggio &= "   and SIDFornitore <> @SIDFornitore"
                            LogMessaggio &= " order by DescrizioneFornitore"

                            Errore = False
                            ' A new command on the same open connection. The first reader is
                            ' already closed at this point.
                            ComandoSql = New SqlCommand(LogMessaggio, Connessione)
                            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", currentSIDOrganizzazione)
                            ComandoSql.Parameters.AddWithValue("@SIDFornitore", GUID_SISTEMA)

                            Try
                                ' A failure here leaves only the entries added so far. The final
                                ' SelectedIndex assignment then picks among them.
                                Reader = ComandoSql.ExecuteReader()
                            Catch exc As Exception
                                Errore = True
                                Dim errore_msg = exc.Message
                            End Try

                            ' If this second query fails, no error entry is added and no event is
                            ' raised. The list then holds only the entries added so far.
                            If Not Errore Then
                                With Reader
                                    If .HasRows Then
                                        ' These suppliers follow the GUID_SISTEMA supplier, or
                                        ' follow the "all" entry directly when the organization
                                        ' has none, in description order.
                                        While .Read = True

                                            currentSIDFornitore = .GetGuid(0)
                                            currentDescrizioneFornitore = .GetString(1).Trim

                                            currentImageControlItem = New ImageControlItem
                                            currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                                            currentImageControlItem.Text = currentDescrizioneFornitore
                                            currentImageControlItem.Tag = currentSIDFornitore

                                            ' If the organization has the GUID_SISTEMA supplier
                                            ' plus two others, the list reads: all 0, system
                                            ' supplier 1, the others at 2 and 3.
                                            Indice = ImageComboBoxAmbitoFornitore.Items.Add(currentImageControlItem)

                                            ' When several rows carry the stored SID, the last
                                            ' match sets the selection.
                                            If SIDFornitoreSelezionato_internal = currentSIDFornitore Then IndiceSelezione = Indice

                                            NumeroFornitori += 1
                                        End While
                                    End If
                                    .Close()
                                End With
                            End If
                        Else
                            ' Only a failure of the first query reaches this branch. It adds an
                            ' "access denied" entry tagged GUID_NULLO, disables the combo and
                            ' raises ErroreSelezione. The closing SelectedIndex assignment still
                            ' selects index 0.
                            currentImageControlItem = New ImageControlItem
                            ' The denial entry uses its own image key, IMMAGINE_FORNITORE_VIETATO,
                            ' like the organization fallback.
                            currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                            currentImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                            currentImageControlItem.Tag = GUID_NULLO

                            ImageComboBoxAmbitoFornitore.AddItem(currentImageControlItem)
                            ImageComboBoxAmbitoFornitore.SelectedIndex = 0
                            ImageComboBoxAmbitoFornitore.Enabled = False
                            ' A listener may receive this event more than once per rebuild,
                            ' because organization, supplier and contract failures each raise it.
                            RaiseEvent ErroreSelezione()

                        End If

                        ' Closed after both readers on the success path, or after the denial entry
                        ' when the first query failed.
                        Connessione.Close()
                    End If
                End If
            End If
        End If

        ' Runs on every path. On the creation-event and no-selection paths IndiceSelezione is
        ' still 0, so the "all" entry is selected.
        ImageComboBoxAmbitoFornitore.SelectedIndex = IndiceSelezione
    End Sub

    ''' <summary>
    ''' Fills the contract scope list for the selected organization and supplier pair. Index 0 is
    ''' always "all contracts", tagged GUID_NULLO. Creation events disable the combo. With no event,
    ''' organization or supplier selected, only the "all" entry is listed.
    ''' </summary>
    Public Sub CaricaComboBoxContratti()
        Dim Connessione As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim Reader As SqlDataReader
        Dim Errore As Boolean = False
        Dim LogMessaggio As String = ""
        Dim currentImageControlItem As ImageControlItem
        Dim Indice As Integer = 0
        Dim IndiceSelezione As Integer = 0
        Dim currentMailTipoEvento As MailTipoEvento
        Dim NumeroContratti As Integer = 0
        Dim currentSIDOrganizzazione As Guid
        Dim currentSIDFornitore As Guid
        ' Starts at GUID_NULLO and then holds each contract SID as the rows are read.
        Dim currentSIDContratto As Guid = GUID_NULLO
        Dim currentDescrizioneContratto As String = ""

        ' Emptied and re-enabled first, so the combo is usable again until a creation event or a
        ' failed query disables it.
        ImageComboBoxAmbitoContratto.Clear()
        ImageComboBoxAmbitoContratto.Enabled = True

        NumeroContratti = 0

        ' Crea la voce per tutti i contratti
        currentImageControlItem = New ImageControlItem
        currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
        currentImageControlItem.Text = My.Resources.TUTTI_I_CONTRATTI
        currentImageControlItem.Tag = GUID_NULLO

        Indice = ImageComboBoxAmbitoContratto.Items.Add(currentImageControlItem)

        ' A stored GUID_NULLO selects "all contracts" before any row is read.
        If SIDContrattoSelezionato_internal = GUID_NULLO Then IndiceSelezione = Indice

        ' With no event selected, no query runs and the list holds only the "all" entry.
        If ImageComboBoxTipoEvento.SelectedItem IsNot Nothing Then
            currentMailTipoEvento = CType(ImageComboBoxTipoEvento.SelectedItem.Tag, MailTipoEvento)

            ' Creation events disable the contract scope, as in the supplier list.
            If currentMailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE Or currentMailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE Then
                ImageComboBoxAmbitoContratto.Enabled = False
            Else
                If ImageComboBoxAmbitoOrganizzazione.SelectedItem IsNot Nothing Then
                    ' The organization tag is passed to the query unchanged, GUID_NULLO included.
                    currentSIDOrganizzazione = CType(ImageComboBoxAmbitoOrganizzazione.SelectedItem.Tag, Guid)

                    ' The supplier combo is read as the supplier routine last left it, which is
                    ' why suppliers are always rebuilt before contracts.
                    If ImageComboBoxAmbitoFornitore.SelectedItem IsNot Nothing Then
                        ' When "all suppliers" is selected, this tag is GUID_NULLO. It goes into
                        ' the query unchanged, like the organization tag.
                        currentSIDFornitore = CType(ImageComboBoxAmbitoFornitore.SelectedItem.Tag, Guid)

                        ' Opened for a single query, unlike the supplier routine which runs two
                        ' queries on one connection.
                        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
                        Try
                            Connessione.Open()
                        Catch exc As Exception
                            Errore = True
                            Dim errore_msg = exc.Message
                        End Try
                        If Not Errore Then
                            NumeroContratti += 1

                            ' One query sorted by description. Contracts have no separate first
                            ' query like GUID_SISTEMA in the supplier list, so they follow the
                            ' "all" entry in plain alphabetical order.
                            LogMessaggio = "Select SIDContratto, DescrizioneContratto"
                            LogMessaggio &= " from Contratti"
                            LogMessaggio &= " where SIDOrganizzazione = @SIDOrganizzazione"
                            LogMessaggio &= "   and SIDFornitore = @SIDFornitore"
                            LogMessaggio &= " order by DescrizioneContratto"

                            Errore = False
                            ComandoSql = New SqlCommand(LogMessaggio, Connessione)
                            ' Both parameters receive Guid values, so AddWithValue sends them as
                            ' uniqueidentifier.
                            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", currentSIDOrganizzazione)
                            ComandoSql.Parameters.AddWithValue("@SIDFornitore", currentSIDFornitore)

                            Try
                                Reader = ComandoSql.ExecuteReader()
                            Catch exc As Exception
                                Errore = True
                                Dim errore_msg = exc.Message
                            End Try

                            If Not Errore Then
                                With Reader
                                    If .HasRows Then
                                        While .Read = True

                                            ' GetGuid and GetString read by position, so the
                                            ' select list must keep the SID first and the
                                            ' description second.
                                            currentSIDContratto = .GetGuid(0)
                                            currentDescrizioneContratto = .GetString(1).Trim

                                            currentImageControlItem = New ImageControlItem
                                            currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                            currentImageControlItem.Text = currentDescrizioneContratto
                                            currentImageControlItem.Tag = currentSIDContratto

                                            Indice = ImageComboBoxAmbitoContratto.Items.Add(currentImageControlItem)

                                            ' If the stored contract matches the second row,
                                            ' IndiceSelezione becomes 2, because index 0 is "all
                                            ' contracts".
                                            If SIDContrattoSelezionato_internal = currentSIDContratto Then IndiceSelezione = Indice

                                            NumeroContratti += 1
                                        End While
                                    End If
                                    .Close()
                                End With

                            Else
                                ' This is the same fallback as the other scope lists: an "access
                                ' denied" entry, the combo disabled, ErroreSelezione raised, and
                                ' index 0 selected at the end.
                                currentImageControlItem = New ImageControlItem
                                ' The denial entry uses IMMAGINE_CONTRATTO_VIETATO, and its
                                ' GUID_NULLO tag reads the same as "all contracts".
                                currentImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                                currentImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                                currentImageControlItem.Tag = GUID_NULLO

                                ImageComboBoxAmbitoContratto.AddItem(currentImageControlItem)
                                ImageComboBoxAmbitoContratto.SelectedIndex = 0
                                ImageComboBoxAmbitoContratto.Enabled = False
                                RaiseEvent ErroreSelezione()

                            End If

                            ' Closed after the reader or after the denial entry, on both paths
                            ' that opened the connection.
                            Connessione.Close()
                        End If
                    End If
                End If
            End If
        End If

        ' Runs on every path. A stored contract missing from the new list falls back to index 0,
        ' "all contracts".
        ImageComboBoxAmbitoContratto.SelectedIndex = IndiceSelezione
    End Sub

#End Region

#Region "Eventi"
    ''' <summary>
    ''' The six Load handlers are empty. All filling goes through CaricaDatiIniziali and the
    ''' SelectedIndexChanged cascade.
    ''' </summary>
    Private Sub ImageComboBoxTipoEvento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoEvento.Load
    End Sub

    ''' <summary>
    ''' Root of the cascade. Each event change rebuilds every list that depends on the event.
    ''' </summary>
    Private Sub ImageComboBoxTipoEvento_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoEvento.SelectedIndexChanged
        ' ValoriModificati is raised before the field below is updated. A listener that reads
        ' TipoEventoSelezionato inside its handler therefore still gets the previous event. Every
        ' SelectedIndexChanged handler in this control follows the same order.
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        ' When nothing is selected (for example right after the list is cleared), the field keeps
        ' its previous value. The Select below then acts on that older value.
        If ImageComboBoxTipoEvento.SelectedItem IsNot Nothing Then
            ' Unboxes the MailTipoEvento tag set by CaricaComboBoxTipiEvento.
            TipoEventoSelezionato_internal = CType(ImageComboBoxTipoEvento.SelectedItem.Tag, MailTipoEvento)
        End If

        Select Case TipoEventoSelezionato_internal
            ' Creation events take no supplier or contract scope, so both combos are disabled and
            ' not reloaded. The organization list is left as it is.
            Case LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE, LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE
                ImageComboBoxAmbitoFornitore.Enabled = False
                ImageComboBoxAmbitoContratto.Enabled = False

                ' Send and object lists are rebuilt even for creation events, because each offers
                ' a single entry for them.
                CaricaComboBoxTipiInvio()
                CaricaComboBoxTipiOggetto()

            ' Any other event re-enables the scope combos and reloads all five dependent lists, in
            ' the same dependency order as CaricaDatiIniziali.
            Case Else
                ' Enabled before the reloads. The supplier and contract routines enable their
                ' combos again on entry, and disable them only for creation events or a failed
                ' query.
                ImageComboBoxAmbitoFornitore.Enabled = True
                ImageComboBoxAmbitoContratto.Enabled = True

                CaricaComboBoxTipiInvio()
                CaricaComboBoxTipiOggetto()
                ' Organizations do not read the event, but rebuilding them here reselects the
                ' stored organization before suppliers and contracts are queried again.
                CaricaComboBoxOrganizzazioni()
                CaricaComboBoxFornitori()
                ' Contracts are rebuilt last, after the supplier list they filter on.
                CaricaComboBoxContratti()

        End Select
    End Sub

    Private Sub ImageComboBoxTipoInvio_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoInvio.Load
    End Sub

    ''' <summary>
    ''' No list depends on the send type, so only the stored value is updated.
    ''' </summary>
    Private Sub ImageComboBoxTipoInvio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoInvio.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ImageComboBoxTipoInvio.SelectedItem IsNot Nothing Then
            ' The stored send type follows the combo, including the fallback entry that a rebuild
            ' selects.
            TipoInvioSelezionato_internal = CType(ImageComboBoxTipoInvio.SelectedItem.Tag, MailTipoInvio)
        End If
    End Sub

    Private Sub ImageComboBoxTipoOggetto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoOggetto.Load
    End Sub

    ''' <summary>
    ''' No list depends on the object type, so only the stored value is updated.
    ''' </summary>
    Private Sub ImageComboBoxTipoOggetto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipoOggetto.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ImageComboBoxTipoOggetto.SelectedItem IsNot Nothing Then
            ' The stored object type follows the combo, including the generic fallback entry.
            TipoOggettoSelezionato_internal = CType(ImageComboBoxTipoOggetto.SelectedItem.Tag, TipoOggettoChiamata)
        End If
    End Sub

    Private Sub ImageComboBoxAmbitoOrganizzazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxAmbitoOrganizzazione.Load
    End Sub

    ''' <summary>
    ''' Changing the organization invalidates both suppliers and contracts. Suppliers are reloaded
    ''' first because the contract query reads the supplier selection.
    ''' </summary>
    Private Sub ImageComboBoxAmbitoOrganizzazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxAmbitoOrganizzazione.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ImageComboBoxAmbitoOrganizzazione.SelectedItem IsNot Nothing Then
            ' When the "all" or "access denied" entry is selected, GUID_NULLO is stored.
            SIDOrganizzazioneSelezionato_internal = CType(ImageComboBoxAmbitoOrganizzazione.SelectedItem.Tag, Guid)
        End If

        ' Carica le due combo box
        CaricaComboBoxFornitori()
        ' Runs after the supplier rebuild so the contract query sees the new supplier selection.
        CaricaComboBoxContratti()
    End Sub
    Private Sub ImageComboBoxAmbitoFornitore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxAmbitoFornitore.Load
    End Sub

    ''' <summary>
    ''' A supplier change invalidates only the contract list.
    ''' </summary>
    Private Sub ImageComboBoxAmbitoFornitore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxAmbitoFornitore.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ImageComboBoxAmbitoFornitore.SelectedItem IsNot Nothing Then
            ' When "all suppliers" or the denial entry is selected, GUID_NULLO is stored and
            ' passed to the contract query.
            SIDFornitoreSelezionato_internal = CType(ImageComboBoxAmbitoFornitore.SelectedItem.Tag, Guid)
        End If

        ' Carica la combo box
        CaricaComboBoxContratti()
    End Sub

    Private Sub ImageComboBoxAmbitoContratto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxAmbitoContratto.Load
    End Sub

    ''' <summary>
    ''' No list depends on the contract, so only the stored SID is updated.
    ''' </summary>
    Private Sub ImageComboBoxAmbitoContratto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxAmbitoContratto.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If

        If ImageComboBoxAmbitoContratto.SelectedItem IsNot Nothing Then
            ' When "all contracts" or the denial entry is selected, GUID_NULLO is stored.
            SIDContrattoSelezionato_internal = CType(ImageComboBoxAmbitoContratto.SelectedItem.Tag, Guid)
        End If
    End Sub
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' These properties return the values last stored by CaricaDatiIniziali or by the
    ''' SelectedIndexChanged handlers. Before CaricaDatiIniziali they hold the type defaults
    ''' (Guid.Empty for the SIDs).
    ''' </summary>
    Public ReadOnly Property TipoEventoSelezionato() As MailTipoEvento
        Get

            Return TipoEventoSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property TipoOggettoSelezionato() As TipoOggettoChiamata
        Get

            ' With no event selected, the object combo is left empty, so this keeps its older
            ' value even when the current event would not offer it.
            Return TipoOggettoSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property TipoInvioSelezionato() As MailTipoInvio
        Get

            Return TipoInvioSelezionato_internal
        End Get
    End Property
    ''' <summary>
    ''' A value of GUID_NULLO means the "all" entry or the "access denied" entry is selected.
    ''' </summary>
    Public ReadOnly Property SIDOrganizzazioneSelezionato() As Guid
        Get

            Return SIDOrganizzazioneSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property SIDFornitoreSelezionato() As Guid
        Get

            Return SIDFornitoreSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property SIDContrattoSelezionato() As Guid
        Get

            Return SIDContrattoSelezionato_internal
        End Get
    End Property
#End Region

End Class
