' Shows a modal dialog where the caller picks e-mail template filter criteria: event type, send
' type, object type, organisation, supplier and contract, each paired with a check box that says
' whether that criterion applies. ShowDialogConDati initialises the form once, fills the six image
' combo boxes with the caller's current values preselected, shows the dialog and writes the
' choices back through its ByRef arguments only when the apply button closed it. The three type
' lists are built by walking enum value ranges and are trimmed according to the emulated
' configuration. Organisations, suppliers and contracts are read from SQL Server tables over a
' connection string supplied by the SP helper. Selection-change handlers cascade reloads from
' organisation to supplier to contract, because each of those lists is queried using the selection
' above it.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

''' <summary>
''' Filter dialog whose state lives in the fields below. Connection data, the SP helper and the icon
''' set are fixed by the first InizializzaControllo call. The Carica* methods and the event handlers
''' all read these fields. A caller drives the form only through ShowDialogConDati, which must
''' finish loading every list before ShowDialog is reached.
''' </summary>
Public Class FormProprietàEMailServer350ListaModelliFiltra
    ''' <summary>
    ''' Outcome of the dialog, set by the two buttons. It is set to False before each show, so
    ''' closing the window any other way leaves it False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' One-shot guard for InizializzaControllo. Once it is True, later calls on the same instance
    ''' keep the first server, database, timeout and configuration, even when ShowDialogConDati
    ''' passes different values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Starts True so that the event-type SelectedIndexChanged handler ignores the changes made
    ''' while ShowDialogConDati fills the lists. It is set to False just before the dialog is shown
    ''' and is never set back to True, so a second ShowDialogConDati call on the same instance runs
    ''' that handler during loading. No other handler checks this flag.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    Private SwCreaNuovoTemplate_internal As Boolean = False
    ''' <summary>
    ''' Server and database names kept from initialisation. Every database-backed list method passes
    ''' them to LogiXSP_internal.StringaConnessione to open its own connection.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Helper created with the connection timeout. In this form it reads the configuration once and
    ''' builds the connection string for each query.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Icon source for every combo item. It is created in InizializzaControllo, so no Carica*
    ''' method can run before that call.
    ''' </summary>
    Private Icone_internal As Icone
    ''' <summary>
    ''' The real configuration is filled next to the emulated one, but only
    ''' TipoConfigurazioneEmulata_internal is read in this form. That emulated value decides which
    ''' rows, items and lists appear.
    ''' </summary>
    Private TipoConfigurazioneReale_internal As ConfigurazioneLanleRix
    Private TipoConfigurazioneEmulata_internal As ConfigurazioneLanleRix

    ''' <summary>
    ''' Prepares the instance on first use: it stores the connection data, reads the configuration,
    ''' shows or hides the supplier and contract rows, and creates the icon set. Every later step
    ''' depends on these fields, so ShowDialogConDati calls this method before any list is loaded.
    ''' The early exit makes repeated calls harmless, but it also ignores their arguments.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal = True Then
            Exit Sub
        End If
        SwControlloInizializzato_internal = True
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' The SP helper must exist before the configuration read on the next line and before any
        ' list method asks it for a connection string.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        Call LogiXSP_internal.SPLeggiConfigurazione(NomeServer, NomeDatabase, TipoConfigurazioneReale_internal, TipoConfigurazioneEmulata_internal)
        ' Under SMALLBUSINESS the supplier and contract check boxes and combos are hidden.
        ' CaricaComboBoxFornitori and CaricaComboBoxContratti also exit early in that case,
        ' leaving those combos cleared and disabled. In every other configuration the four
        ' controls are made visible here.
        If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then
            Me.CheckBoxFiltraPerFornitore.Visible = False
            Me.ImageComboBoxFornitore.Visible = False
            Me.CheckBoxFiltraPerContratto.Visible = False
            Me.ImageComboBoxContratto.Visible = False
        Else
            Me.CheckBoxFiltraPerFornitore.Visible = True
            Me.ImageComboBoxFornitore.Visible = True
            Me.CheckBoxFiltraPerContratto.Visible = True
            Me.ImageComboBoxContratto.Visible = True
        End If
        ' Created after the configuration read but before any Carica* call, because every item
        ' image is looked up in Icone_internal.ImageListDinamica by key.
        Icone_internal = New Icone()
        ' Default checked state for all six criteria. ShowDialogConDati overwrites each one
        ' straight away with the caller's flags, so these defaults matter only to code that calls
        ' InizializzaControllo on its own.
        Me.CheckBoxFiltraPerTipoEvento.Checked = True
        Me.CheckBoxFiltraPerTipoInvio.Checked = True
        Me.CheckBoxFiltraPerTipoOggetto.Checked = True
        Me.CheckBoxFiltraPerOrganizzazione.Checked = True
        Me.CheckBoxFiltraPerFornitore.Checked = True
        Me.CheckBoxFiltraPerContratto.Checked = True
    End Sub

    ''' <summary>
    ''' Shows the filter dialog preloaded with the caller's values and returns True only if the
    ''' apply button closed it. On True, each Sw* flag is overwritten from its check box, and each
    ''' value argument is overwritten from its combo's selected item Tag when that combo has a
    ''' selection. On False, all ByRef arguments are left as they were passed. The SID arguments
    ''' that are matched against a combo's "all" row (organisation, supplier, contract) select that
    ''' row when equal to GUID_NULLO.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String _
                                  , ByVal NomeDatabase As String _
                                  , ByVal ConnectionTimeOut As Int16 _
                                  , ByRef SwFiltraPerTipoEvento As Boolean _
                                  , ByRef TipoEvento As MailTipoEvento _
                                  , ByRef SwFiltraPerTipoInvio As Boolean _
                                  , ByRef TipoInvio As MailTipoInvio _
                                  , ByRef SwFiltraPerTipoOggetto As Boolean _
                                  , ByRef TipoOggetto As TipoOggettoChiamata _
                                  , ByRef SwFiltraPerSIDOrganizzazione As Boolean _
                                  , ByRef SIDOrganizzazione As Guid _
                                  , ByRef SwFiltraPerSIDFornitore As Boolean _
                                  , ByRef SIDFornitore As Guid _
                                  , ByRef SwFiltraPerSIDContratto As Boolean _
                                  , ByRef SIDContratto As Guid _
                                  ) As Boolean

        ' Must come first: it creates Icone_internal and reads the configuration that every list
        ' loader below depends on.
        Call InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' ComboBox Tipi Evento
        Me.CheckBoxFiltraPerTipoEvento.Checked = SwFiltraPerTipoEvento
        ' The loaders run in this order because CaricaComboBoxFornitori reads the selected event
        ' type and organisation, and CaricaComboBoxContratti reads the selected supplier. Changing
        ' the order would leave those lists holding only their "all" row.
        Call Me.CaricaComboBoxTipiEvento(TipoEvento)

        ' ComboBox Tipi Invio
        Me.CheckBoxFiltraPerTipoInvio.Checked = SwFiltraPerTipoInvio
        Call Me.CaricaComboBoxTipiInvio(TipoInvio)

        ' ComboBox Tipi Oggetto
        Me.CheckBoxFiltraPerTipoOggetto.Checked = SwFiltraPerTipoOggetto
        Call Me.CaricaComboBoxTipiOggetto(TipoOggetto)

        ' ComboBox Organizzazioni
        Me.CheckBoxFiltraPerOrganizzazione.Checked = SwFiltraPerSIDOrganizzazione
        ' Setting the organisation selection inside this call may raise
        ' ImageComboBoxOrganizzazione_SelectedIndexChanged, which reloads suppliers with
        ' GUID_SISTEMA preselected. That handler does not check SwControlloInCaricamento_internal.
        ' The explicit supplier load on the following lines then replaces that list with the
        ' caller's supplier selected.
        Call Me.CaricaComboBoxOrganizzazioni(SIDOrganizzazione)

        ' ComboBox Fornitori
        Me.CheckBoxFiltraPerFornitore.Checked = SwFiltraPerSIDFornitore
        ' Reloads suppliers for the organisation now selected and preselects SIDFornitore. If it
        ' is not among the rows, the "all suppliers" row at index 0 stays selected.
        Call Me.CaricaComboBoxFornitori(SIDFornitore)

        ' ComboBox Contratti
        Me.CheckBoxFiltraPerContratto.Checked = SwFiltraPerSIDContratto
        ' Last list, because its query needs both the selected organisation and the selected
        ' supplier. Any earlier cascade through the supplier change handler is replaced here, and
        ' the caller's contract is preselected.
        Call Me.CaricaComboBoxContratti(SIDContratto)

        ' From here on a change of event type reloads the send-type and object-type lists.
        SwControlloInCaricamento_internal = False

        ' Reset before every show, so that closing the window with its close box, or any other way
        ' that skips both buttons, returns False.
        ValoreRitorno_internal = False
        ' Blocks until one of the buttons, or the user, closes the form. The Load handler, which
        ' sets captions and tab order, runs the first time the form is shown.
        Me.ShowDialog()

        ' The ByRef arguments are written only on apply. A cancelled dialog leaves the caller's
        ' variables as they were passed.
        If ValoreRitorno_internal = True Then
            ' ComboBox Tipi Evento
            SwFiltraPerTipoEvento = Me.CheckBoxFiltraPerTipoEvento.Checked
            ' A combo can end up with no selected item, for example a list left empty. The guard
            ' then keeps the caller's original value instead of reading Tag from Nothing. The
            ' check box flag on the line above is still copied.
            If Me.ImageComboBoxTipoEvento.SelectedItem Is Nothing = False Then
                TipoEvento = Me.ImageComboBoxTipoEvento.SelectedItem.Tag
            End If

            ' ComboBox Tipi Invio
            SwFiltraPerTipoInvio = Me.CheckBoxFiltraPerTipoInvio.Checked
            If Me.ImageComboBoxTipoInvio.SelectedItem Is Nothing = False Then
                TipoInvio = Me.ImageComboBoxTipoInvio.SelectedItem.Tag
            End If

            ' ComboBox Tipi Oggetto
            SwFiltraPerTipoOggetto = Me.CheckBoxFiltraPerTipoOggetto.Checked
            If Me.ImageComboBoxTipoOggetto.SelectedItem Is Nothing = False Then
                TipoOggetto = Me.ImageComboBoxTipoOggetto.SelectedItem.Tag
            End If

            ' ComboBox Organizzazioni
            SwFiltraPerSIDOrganizzazione = Me.CheckBoxFiltraPerOrganizzazione.Checked
            If Me.ImageComboBoxOrganizzazione.SelectedItem Is Nothing = False Then
                SIDOrganizzazione = Me.ImageComboBoxOrganizzazione.SelectedItem.Tag
            End If

            ' ComboBox Fornitori
            SwFiltraPerSIDFornitore = Me.CheckBoxFiltraPerFornitore.Checked
            If Me.ImageComboBoxFornitore.SelectedItem Is Nothing = False Then
                SIDFornitore = Me.ImageComboBoxFornitore.SelectedItem.Tag
            End If

            ' ComboBox Contratti
            SwFiltraPerSIDContratto = Me.CheckBoxFiltraPerContratto.Checked
            If Me.ImageComboBoxContratto.SelectedItem Is Nothing = False Then
                SIDContratto = Me.ImageComboBoxContratto.SelectedItem.Tag
            End If

        End If

        ' True only when ButtonFiltra_Click ran during this showing.
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, which is after ShowDialogConDati has filled
    ''' the lists. It applies the localised captions and then numbers the tab order.
    ''' </summary>
    Private Sub MailFormAvanzatoSalvaConNome_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call Me.GlobalizzaControlli()

        ' Tab order follows the visual layout: the message-type group and its three check
        ' box/combo pairs take 0 to 6. The scope group and its three pairs take 7 to 13. Apply is
        ' 14 and Cancel is 15. The running counter keeps the numbers consecutive if a control is
        ' inserted in the sequence.
        Dim TabIndex As Integer = 0
        Me.GroupBoxTipoMessaggio.TabIndex = TabIndex
        TabIndex += 1
        Me.CheckBoxFiltraPerTipoEvento.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxTipoEvento.TabIndex = TabIndex
        TabIndex += 1
        Me.CheckBoxFiltraPerTipoInvio.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxTipoInvio.TabIndex = TabIndex
        TabIndex += 1
        Me.CheckBoxFiltraPerTipoOggetto.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxTipoOggetto.TabIndex = TabIndex
        TabIndex += 1
        Me.GroupBoxAmbito.TabIndex = TabIndex
        TabIndex += 1
        Me.CheckBoxFiltraPerOrganizzazione.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxOrganizzazione.TabIndex = TabIndex
        TabIndex += 1
        Me.CheckBoxFiltraPerFornitore.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxFornitore.TabIndex = TabIndex
        TabIndex += 1
        Me.CheckBoxFiltraPerContratto.TabIndex = TabIndex
        TabIndex += 1
        Me.ImageComboBoxContratto.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonFiltra.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonAnnulla.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Replaces the designer captions with strings from My.Resources, so the window title, the
    ''' group and check box labels, and both buttons follow the resource culture in use.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        Me.Text = My.Resources.Filtra_gli_eventi

        Me.GroupBoxTipoMessaggio.Text = My.Resources.Tipo_messaggio
        Me.CheckBoxFiltraPerTipoEvento.Text = My.Resources.Tipo_evento
        Me.CheckBoxFiltraPerTipoInvio.Text = My.Resources.Tipo_invio
        Me.CheckBoxFiltraPerTipoOggetto.Text = My.Resources.Tipo_oggetto

        Me.GroupBoxAmbito.Text = My.Resources.Ambito
        Me.CheckBoxFiltraPerOrganizzazione.Text = My.Resources.Organizzazione
        Me.CheckBoxFiltraPerFornitore.Text = My.Resources.Fornitore
        Me.CheckBoxFiltraPerContratto.Text = My.Resources.Contratto

        Me.ButtonFiltra.Text = My.Resources.Applica
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Rebuilds the event-type combo by walking the MailTipoEvento values 0 to 33 in numeric order
    ''' and adding an item for each value named in a Case. The asset events are always added. Every
    ''' ticket event is added only when the emulated configuration is not SMALLBUSINESS. Each item's
    ''' Tag holds its enum value, and that Tag is what ShowDialogConDati returns. The value asked
    ''' for is selected by remembering the position at which its item was added.
    ''' </summary>
    Public Sub CaricaComboBoxTipiEvento(ByVal TipoEventoSelezionato As MailTipoEvento)

        Dim Indice As Integer
        Dim Indice1 As Integer
        Dim TipoEvento As MailTipoEvento
        Dim ImageControlItem As ImageControlItem

        ' Indice1 stays 0 unless the requested value is added, so an absent value selects the
        ' first item. For example, under SMALLBUSINESS a requested TICKET_CHIUSURA is never added
        ' and the first asset item is selected.
        Indice = 0
        Indice1 = 0
        Me.ImageComboBoxTipoEvento.Clear()
        ' Items appear in the numeric order of their enum values, not in the order of the Case
        ' blocks below. Values in the range that no Case names add nothing.
        For TipoEvento = 0 To 33
            ' The endpoints 0 and 33 are walked but never turned into items.
            If TipoEvento <> 0 And TipoEvento <> 33 Then
                Select Case TipoEvento
                    ' The two asset events have no configuration check, so they are the only event
                    ' items present under SMALLBUSINESS.
                    Case MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE
                        ' Nuovo oggetto
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                        ImageControlItem.Tag = TipoEvento
                        ' The label is the asset-management caption followed by the lower-cased
                        ' event description in parentheses. The ticket items below use the same
                        ' pattern with the support-ticket caption.
                        ImageControlItem.Text = My.Resources.Gestione_asset & " (" & My.Resources.Nuovo_oggetto_hardware.ToLower & ")"
                        Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                        If TipoEventoSelezionato = TipoEvento Then
                            Indice1 = Indice
                        End If

                    Case MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE
                        ' Nuova postazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                        ImageControlItem.Tag = TipoEvento
                        ImageControlItem.Text = My.Resources.Gestione_asset & " (" & My.Resources.Nuova_postazione.ToLower & ")"
                        Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                        If TipoEventoSelezionato = TipoEvento Then
                            Indice1 = Indice
                        End If

                    ' Every ticket event from here to the end of the Select carries the same
                    ' SMALLBUSINESS check. A new ticket event type needs its own Case with that
                    ' check and must have a value between 1 and 32, or the loop never reaches it.
                    Case MailTipoEvento.TICKET_APERTURA
                        ' Apertura
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Apertura.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_MODIFICA
                        ' Modifica
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Modifica.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_MODIFICA_TIPO_PROBLEMA
                        ' Cambiamento del tipo di problema
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Cambiamento_del_tipo_di_problema.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_MODIFICA_OGGETTO
                        ' Cambiamento dell'oggetto
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Cambiamento_dell_oggetto.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_MODIFICA_FORNITORE_O_CONTRATTO
                        ' CambiamentoFornitoreAnchePerContratto 
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Cambiamento_del_fornitore_o_del_contratto.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_APPROVAZIONE
                        ' Approvazione'
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Approvazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_DISAPPROVAZIONE_E_CHIUSURA
                        ' Disapprovazione e chiusura
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Disapprovazione_e_chiusura.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIMOZIONE_APPROVAZIONE
                        ' Rimozione approvazione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_approvazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIMOZIONE_DISAPPROVAZIONE_E_RIAPERTURA
                        ' Rimozione della disapprovazione e riapertura
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_della_disapprovazione_e_riapertura.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIASSEGNAZIONE_A_GRUPPO_SUPPORTO
                        ' Riassegnazione a Gruppo di supporto'
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riassegnazione_a_gruppo_di_supporto.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_ASSEGNAZIONE_A_OPERATORE
                        ' Assegnazione a operatore
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Assegnazione_a_operatore.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_AVVIO_LAVORAZIONE
                        ' Avvio della lavorazione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Avvio_della_lavorazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_ARRESTO_LAVORAZIONE
                        ' Arresto della lavorazione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Arresto_della_lavorazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE
                        ' Inserimento manuale di un periodo di lavorazione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_manuale_di_un_periodo_di_lavorazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_SOSPENSIONE
                        ' Sospensione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Sospensione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIATTIVAZIONE
                        ' Riattivazione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riattivazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_CHIUSURA
                        ' Chiusura
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Chiusura.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_VALUTAZIONE_CHIUSURA
                        ' Valutazione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Valutazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIAPERTURA
                        ' Riapertura
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riapertura.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_INSERIMENTO_NOTA
                        ' Inserimento di una nota
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_di_una_nota.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_INSERIMENTO_DOCUMENTO
                        ' Inserimento di un documento
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_di_un_documento.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIMOZIONE_DOCUMENTO
                        ' Rimozione di un documento
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_un_documento.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_INSERIMENTO_CONDIVISIONE
                        ' Aggiunta di una condivisione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Aggiunta_di_una_condivisione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIMOZIONE_CONDIVISIONE
                        ' Rimozione di una condivisione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_una_condivisione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_INSERIMENTO_SERVIZIO_ACCESSORIO
                        ' Inserimento di un servizio accessorio
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_di_un_servizio_accessorio.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO
                        ' Rimozione di un servizio accessorio
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_un_servizio_accessorio.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_ANNULLAMENTO
                        ' Annullamento
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Annullamento.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_RIPRISTINO
                        ' Ripristino
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Ripristino.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                    Case MailTipoEvento.TICKET_ELIMINAZIONE
                        ' Eliminazione
                        If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO))
                            ImageControlItem.Tag = TipoEvento
                            ImageControlItem.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Eliminazione.ToLower & ")"
                            Indice = Me.ImageComboBoxTipoEvento.Items.Add(ImageControlItem)
                            If TipoEventoSelezionato = TipoEvento Then
                                Indice1 = Indice
                            End If
                        End If

                End Select
            End If
        Next
        ' Applied once after the loop. Indice1 is the position of the requested item, or 0 when it
        ' was not added.
        Me.ImageComboBoxTipoEvento.SelectedIndex = Indice1

    End Sub

    ''' <summary>
    ''' Rebuilds the send-type combo from the MailTipoInvio values 0 to 8, following the same
    ''' pattern as the event list. The parameter is declared as MailTipoEvento, so the match against
    ''' each MailTipoInvio is made on their underlying numbers. A value whose number equals no added
    ''' send type leaves the first item selected.
    ''' </summary>
    Public Sub CaricaComboBoxTipiInvio(ByVal TipoInvioSelezionato As MailTipoEvento)

        Dim Indice As Integer
        Dim Indice1 As Integer
        Dim TipoInvio As MailTipoInvio
        Dim ImageControlItem As ImageControlItem

        Indice = 0
        Indice1 = 0
        Me.ImageComboBoxTipoInvio.Clear()
        ' Walked in numeric order. Only the seven values with a Case can produce an item, and any
        ' other value in 0 to 8 adds nothing.
        For TipoInvio = 0 To 8
            Select Case TipoInvio
                ' Custom sending is the only send type without a configuration check, so under
                ' SMALLBUSINESS it is the only item in the list.
                Case MailTipoInvio.INVIO_PERSONALIZZATO
                    ' Invio personalizzato
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                    ImageControlItem.Tag = TipoInvio
                    ImageControlItem.Text = My.Resources.Invio_personalizzato
                    Indice = Me.ImageComboBoxTipoInvio.Items.Add(ImageControlItem)
                    If TipoInvioSelezionato = TipoInvio Then
                        Indice1 = Indice
                    End If

                ' The user, operator, support-group and sharing send types all need a
                ' configuration other than SMALLBUSINESS.
                Case MailTipoInvio.INVIO_A_UTENTE
                    ' Invio all'utente
                    If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                        ImageControlItem.Tag = TipoInvio
                        ImageControlItem.Text = My.Resources.Invio_all_utente
                        Indice = Me.ImageComboBoxTipoInvio.Items.Add(ImageControlItem)
                        If TipoInvioSelezionato = TipoInvio Then
                            Indice1 = Indice
                        End If
                    End If

                Case MailTipoInvio.INVIO_A_OPERATORE
                    ' Invio all'operatore
                    If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                        ImageControlItem.Tag = TipoInvio
                        ImageControlItem.Text = My.Resources.Invio_all_operatore
                        Indice = Me.ImageComboBoxTipoInvio.Items.Add(ImageControlItem)
                        If TipoInvioSelezionato = TipoInvio Then
                            Indice1 = Indice
                        End If
                    End If

                Case MailTipoInvio.INVIO_A_OPERATORE_PRECEDENTE
                    ' Invio all'operatore precedente
                    If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                        ImageControlItem.Tag = TipoInvio
                        ImageControlItem.Text = My.Resources.Invio_all_operatore_precedente
                        Indice = Me.ImageComboBoxTipoInvio.Items.Add(ImageControlItem)
                        If TipoInvioSelezionato = TipoInvio Then
                            Indice1 = Indice
                        End If
                    End If

                Case MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
                    ' Invio al Gruppo di supporto
                    If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                        ImageControlItem.Tag = TipoInvio
                        ImageControlItem.Text = My.Resources.Invio_al_gruppo_di_supporto
                        Indice = Me.ImageComboBoxTipoInvio.Items.Add(ImageControlItem)
                        If TipoInvioSelezionato = TipoInvio Then
                            Indice1 = Indice
                        End If
                    End If

                Case MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE
                    ' Invio al Gruppo di supporto precedente
                    If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                        ImageControlItem.Tag = TipoInvio
                        ImageControlItem.Text = My.Resources.Invio_al_gruppo_di_supporto_precedente
                        Indice = Me.ImageComboBoxTipoInvio.Items.Add(ImageControlItem)
                        If TipoInvioSelezionato = TipoInvio Then
                            Indice1 = Indice
                        End If
                    End If

                Case MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
                    ' Invia alle persone in condivisione
                    If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL))
                        ImageControlItem.Tag = TipoInvio
                        ImageControlItem.Text = My.Resources.Invia_alle_persone_in_condivisione
                        Indice = Me.ImageComboBoxTipoInvio.Items.Add(ImageControlItem)
                        If TipoInvioSelezionato = TipoInvio Then
                            Indice1 = Indice
                        End If
                    End If

            End Select
        Next
        ' Selects the matching send type, or position 0 when the requested number was not added.
        Me.ImageComboBoxTipoInvio.SelectedIndex = Indice1

    End Sub

    ''' <summary>
    ''' Rebuilds the object-type combo from the TipoOggettoChiamata values 0 to 3, each with its own
    ''' icon. Hardware and workstation are always listed. The generic or no-object entry is skipped
    ''' under SMALLBUSINESS. The enterprise service entry appears only when the emulated
    ''' configuration is exactly ENTERPRISE, so any configuration that is neither of those two also
    ''' loses it.
    ''' </summary>
    Public Sub CaricaComboBoxTipiOggetto(ByVal TipoOggettoSelezionato As TipoOggettoChiamata)

        Dim Indice As Integer
        Dim Indice1 As Integer
        Dim TipoOggetto As TipoOggettoChiamata
        Dim ImageControlItem As ImageControlItem

        Indice = 0
        Indice1 = 0
        Me.ImageComboBoxTipoOggetto.Clear()
        ' Each loop pass tests one value, and at most one item is added per value.
        For TipoOggetto = 0 To 3
            Select Case TipoOggetto
                ' Skipped under SMALLBUSINESS. When ImageComboBoxTipoEvento_SelectedIndexChanged
                ' requests this value there, it is absent and the first remaining item is selected
                ' instead.
                Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                    ' Messaggio generico
                    If Me.TipoConfigurazioneEmulata_internal <> ConfigurazioneLanleRix.SMALLBUSINESS Then
                        ImageControlItem = New ImageControlItem
                        TipoOggetto = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO))
                        ImageControlItem.Tag = TipoOggetto
                        ImageControlItem.Text = My.Resources.Messaggio_generico
                        Indice = Me.ImageComboBoxTipoOggetto.Items.Add(ImageControlItem)
                        If TipoOggettoSelezionato = TipoOggetto Then
                            Indice1 = Indice
                        End If
                    End If

                ' Hardware and workstation messages have no configuration check, so they appear in
                ' every configuration.
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' Messaggio per oggetto hardware
                    ImageControlItem = New ImageControlItem
                    TipoOggetto = TipoOggettoChiamata.OGGETTO_HARDWARE
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OGGETTO_HARDWARE))
                    ImageControlItem.Tag = TipoOggetto
                    ImageControlItem.Text = My.Resources.Messaggio_per_oggetto_hardware
                    Indice = Me.ImageComboBoxTipoOggetto.Items.Add(ImageControlItem)
                    If TipoOggettoSelezionato = TipoOggetto Then
                        Indice1 = Indice
                    End If

                Case TipoOggettoChiamata.Postazione
                    ' Messaggio per postazione
                    ImageControlItem = New ImageControlItem
                    TipoOggetto = TipoOggettoChiamata.Postazione
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE))
                    ImageControlItem.Tag = TipoOggetto
                    ImageControlItem.Text = My.Resources.Messaggio_per_postazione
                    Indice = Me.ImageComboBoxTipoOggetto.Items.Add(ImageControlItem)
                    If TipoOggettoSelezionato = TipoOggetto Then
                        Indice1 = Indice
                    End If

                ' This is an equality test on ENTERPRISE, unlike the other checks in this form,
                ' which only exclude SMALLBUSINESS.
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' Messaggio per servizio enterprise
                    If Me.TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.ENTERPRISE Then
                        ImageControlItem = New ImageControlItem
                        TipoOggetto = TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE))
                        ImageControlItem.Tag = TipoOggetto
                        ImageControlItem.Text = My.Resources.Messaggio_per_servizio_enterprise
                        Indice = Me.ImageComboBoxTipoOggetto.Items.Add(ImageControlItem)
                        If TipoOggettoSelezionato = TipoOggetto Then
                            Indice1 = Indice
                        End If
                    End If
            End Select
        Next
        ' Position of the requested object type among the items actually added, or 0 when it was
        ' not added.
        Me.ImageComboBoxTipoOggetto.SelectedIndex = Indice1
    End Sub

    ''' <summary>
    ''' Fills the organisation combo with an "all organisations" row whose Tag is GUID_NULLO,
    ''' followed by every row of the Organizzazioni table sorted by description. The row whose SID
    ''' equals the requested one is preselected. If the connection cannot be opened, the list
    ''' silently keeps just the "all" row. If the query fails, an access-denied row is appended and
    ''' both the combo and the apply button are disabled, so the dialog can then only be cancelled.
    ''' </summary>
    Public Sub CaricaComboBoxOrganizzazioni(ByVal SIDOrganizzazioneSelezionato As Guid)

        Dim Red As SqlDataReader

        Dim Indice As Integer
        Dim Indice1 As Integer
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim ImageControlItem As ImageControlItem
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String
        Dim Conta As Integer

        Indice = 0
        Indice1 = 0
        Me.ImageComboBoxOrganizzazione.Clear()

        ' Aggiungi subito l'elemento "Tutti gli elementi"
        ImageControlItem = New ImageControlItem
        ' The "all" row is always added first, so it sits at index 0. Requesting GUID_NULLO
        ' therefore selects index 0, as does any SID that is not found.
        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
        ImageControlItem.Text = My.Resources.TUTTE_LE_ORGANIZZAZIONI
        ImageControlItem.Tag = GUID_NULLO
        Indice = Me.ImageComboBoxOrganizzazione.Items.Add(ImageControlItem)
        If SIDOrganizzazioneSelezionato = GUID_NULLO Then
            Indice1 = Indice
        End If

        ' Each list loader opens its own connection and closes it before returning, using the
        ' server and database stored by InizializzaControllo.
        Connessione = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' A failed open is recorded only in SwErrore. Nothing is shown to the user, and the list
        ' stays with its single "all" row.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
        End Try
        If SwErrore = False Then

            Conta = 0

            ' ComboBox Organizzazioni 
            Conta = Conta + 1
            ' The SQL text has no parameters, so it is the same on every call. Rows come back
            ' sorted by DescrizioneOrganizzazione.
            StringaSQL = "Select SIDOrganizzazione, DescrizioneOrganizzazione"
            StringaSQL = StringaSQL & " from Organizzazioni"
            StringaSQL = StringaSQL & " order by DescrizioneOrganizzazione"

            SwErrore = False
            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                Red = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
            End Try
            If SwErrore = False Then
                With Red
                    If .HasRows = True Then
                        ' Each row becomes an item tagged with its SID, and its description is
                        ' trimmed of padding. Indice1 tracks the position of the requested SID.
                        ' For example, with the "all" row at 0 and organisations "Alfa" and
                        ' "Beta", requesting Beta's SID gives Indice1 = 2.
                        While Red.Read()
                            SIDOrganizzazione = Red.GetGuid(0)
                            DescrizioneOrganizzazione = Trim(Red.GetString(1))
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            ImageControlItem.Text = DescrizioneOrganizzazione
                            ImageControlItem.Tag = SIDOrganizzazione
                            Indice = Me.ImageComboBoxOrganizzazione.Items.Add(ImageControlItem)
                            If SIDOrganizzazioneSelezionato = SIDOrganizzazione Then
                                Indice1 = Indice
                            End If
                            Conta = Conta + 1
                        End While
                    End If
                    .Close()
                End With
            Else
                ' Query failure path: an access-denied row tagged GUID_NULLO is appended after the
                ' "all" row. The combo and ButtonFiltra are disabled, and the final line of the
                ' method still sets the selection to Indice1, which points at the "all" row.
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = GUID_NULLO
                Me.ImageComboBoxOrganizzazione.AddItem(ImageControlItem)
                Me.ImageComboBoxOrganizzazione.SelectedIndex = 0
                Me.ImageComboBoxOrganizzazione.Enabled = False
                Me.ButtonFiltra.Enabled = False
            End If

            ' This close runs on both the success and the failure path of the query, but only when
            ' the open succeeded.
            Connessione.Close()

        End If

        ' This assignment may raise SelectedIndexChanged, which reloads the supplier list through
        ' ImageComboBoxOrganizzazione_SelectedIndexChanged.
        ImageComboBoxOrganizzazione.SelectedIndex = Indice1

    End Sub

    ''' <summary>
    ''' Fills the supplier combo for the organisation currently selected: an "all suppliers" row,
    ''' then the supplier whose SID is GUID_SISTEMA, then that organisation's other suppliers sorted
    ''' by description. The requested SID is preselected. Under SMALLBUSINESS it clears and disables
    ''' the combo and returns. With no selected event type or organisation, only the "all" row is
    ''' listed. It is called from ShowDialogConDati and whenever the organisation selection changes.
    ''' </summary>
    Public Sub CaricaComboBoxFornitori(ByVal SIDFornitoreSelezionato As Guid)

        Dim Red As SqlDataReader

        Dim Indice As Integer
        Dim Indice1 As Integer
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim ImageControlItem As ImageControlItem
        Dim TipoEvento As MailTipoEvento
        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String
        Dim Conta As Integer

        Indice = 0
        Indice1 = 0
        Me.ImageComboBoxFornitore.Clear()

        ' Exits before anything is added, so under SMALLBUSINESS the combo stays empty and
        ' ShowDialogConDati finds no selected supplier to return.
        If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then
            Me.ImageComboBoxFornitore.Enabled = False
            Exit Sub
        End If

        ' Aggiungi subito l'elemento "Tutti gli elementi"
        ImageControlItem = New ImageControlItem
        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
        ImageControlItem.Text = My.Resources.TUTTI_I_FORNITORI
        ImageControlItem.Tag = GUID_NULLO
        Indice = Me.ImageComboBoxFornitore.Items.Add(ImageControlItem)
        If SIDFornitoreSelezionato = GUID_NULLO Then
            Indice1 = Indice
        End If
        ' Conta is still 0 at this point, so the "all suppliers" row is selected at once. This can
        ' already raise the supplier SelectedIndexChanged handler and reload contracts before the
        ' queries run.
        Me.ImageComboBoxFornitore.SelectedIndex = Conta

        ' The supplier query needs an organisation. Without a selected event type or organisation,
        ' the method falls through to the final selection with only the "all" row present.
        If Me.ImageComboBoxTipoEvento.SelectedItem Is Nothing = False Then
            TipoEvento = Me.ImageComboBoxTipoEvento.SelectedItem.Tag
            If Me.ImageComboBoxOrganizzazione.SelectedItem Is Nothing = False Then
                ' The selected organisation's Tag becomes the query filter. When the "all
                ' organisations" row is selected, GUID_NULLO is the value compared with
                ' SIDOrganizzazione.
                SIDOrganizzazione = Me.ImageComboBoxOrganizzazione.SelectedItem.Tag

                ' The supplier row is made visible again here, since an organisation is available.
                ' This point is not reached under SMALLBUSINESS because of the early exit above.
                Me.CheckBoxFiltraPerFornitore.Visible = True
                Me.ImageComboBoxFornitore.Visible = True

                Connessione = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

                Try
                    Connessione.Open()
                Catch ex As Exception
                    SwErrore = True
                End Try
                If SwErrore = False Then

                    Conta = Conta + 1

                    ' ComboBox Fornitori 
                    StringaSQL = "Select SIDFornitore, DescrizioneFornitore"
                    ' First query: the supplier whose SID equals GUID_SISTEMA, supplied as a
                    ' parameter. It is placed directly after the "all" row so that it always
                    ' occupies index 1 when present.
                    StringaSQL = StringaSQL & " from Fornitori"
                    StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL & "   and SIDFornitore = @SIDFornitore"
                    StringaSQL = StringaSQL & " order by DescrizioneFornitore"

                    SwErrore = False
                    Comando = New SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ' Both values are bound as parameters through AddWithValue rather than written
                    ' into the SQL text.
                    Comando.Parameters.AddWithValue("@SIDFornitore", GUID_SISTEMA)
                    Try
                        Red = Comando.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                    If SwErrore = False Then
                        With Red
                            If .HasRows = True Then
                                ' Only the first returned row is read, which matches the equality
                                ' filter on SIDFornitore.
                                .Read()
                                SIDFornitore = .GetGuid(0)
                                DescrizioneFornitore = .GetString(1).Trim
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                                ImageControlItem.Text = DescrizioneFornitore
                                ImageControlItem.Tag = SIDFornitore
                                Indice = Me.ImageComboBoxFornitore.Items.Add(ImageControlItem)
                                If SIDFornitoreSelezionato = SIDFornitore Then
                                    Indice1 = Indice
                                End If
                            End If
                            .Close()
                        End With

                        ' Second query: every other supplier of the same organisation, excluding
                        ' the GUID_SISTEMA row already added. For example, with suppliers "Beta"
                        ' and "Alfa" plus the system one, the list is all (0), system (1), Alfa
                        ' (2), Beta (3), and requesting Beta's SID gives Indice1 = 3.
                        Conta = Conta + 1

                        ' ComboBox Fornitori 
                        StringaSQL = "Select SIDFornitore, DescrizioneFornitore"
                        StringaSQL = StringaSQL & " from Fornitori"
                        StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        StringaSQL = StringaSQL & "   and SIDFornitore <> @SIDFornitore"
                        StringaSQL = StringaSQL & " order by DescrizioneFornitore"

                        SwErrore = False
                        Comando = New SqlCommand(StringaSQL, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        Comando.Parameters.AddWithValue("@SIDFornitore", GUID_SISTEMA)
                        Try
                            Red = Comando.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                        End Try
                        If SwErrore = False Then
                            With Red
                                If .HasRows = True Then
                                    While .Read()
                                        SIDFornitore = .GetGuid(0)
                                        DescrizioneFornitore = .GetString(1).Trim
                                        ImageControlItem = New ImageControlItem
                                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                                        ImageControlItem.Text = DescrizioneFornitore
                                        ImageControlItem.Tag = SIDFornitore
                                        Indice = Me.ImageComboBoxFornitore.Items.Add(ImageControlItem)
                                        If SIDFornitoreSelezionato = SIDFornitore Then
                                            Indice1 = Indice
                                        End If
                                        Conta = Conta + 1
                                    End While
                                End If
                                .Close()
                            End With
                        End If

                    Else

                        ' This branch belongs to the failure of the first supplier query. It adds
                        ' an access-denied row, disables the combo and the apply button, and
                        ' leaves the dialog only cancellable. A failure of the second query just
                        ' leaves the rows already added.
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = GUID_NULLO
                        Me.ImageComboBoxFornitore.AddItem(ImageControlItem)
                        Me.ImageComboBoxFornitore.SelectedIndex = 0
                        Me.ImageComboBoxFornitore.Enabled = False
                        Me.ButtonFiltra.Enabled = False
                    End If

                    Connessione.Close()

                End If
            End If
        End If

        ' Requested supplier's position, or 0 for "all". The assignment may cascade into
        ' ImageComboBoxFornitore_SelectedIndexChanged and reload contracts.
        ImageComboBoxFornitore.SelectedIndex = Indice1

    End Sub

    ''' <summary>
    ''' Fills the contract combo for the selected organisation and supplier: an "all contracts" row,
    ''' then the base contract, then the supplier's additional contracts sorted by description, with
    ''' the requested SID preselected. The base contract is the row whose SIDContratto equals its
    ''' own SIDFornitore. Under SMALLBUSINESS the combo is cleared and disabled. Without a selected
    ''' event type, organisation or supplier, only the "all" row is listed.
    ''' </summary>
    Public Sub CaricaComboBoxContratti(ByVal SIDContrattoSelezionato As Guid)

        Dim Red As SqlDataReader

        Dim Indice As Integer
        Dim Indice1 As Integer
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim ImageControlItem As ImageControlItem
        Dim TipoEvento As MailTipoEvento
        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid
        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String
        Dim Conta As Integer

        Indice = 0
        Indice1 = 0
        Me.ImageComboBoxContratto.Clear()

        ' Same early exit as the supplier list: under SMALLBUSINESS the contract combo stays empty
        ' and disabled.
        If TipoConfigurazioneEmulata_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then
            Me.ImageComboBoxContratto.Enabled = False
            Exit Sub
        End If

        ' Aggiungi subito l'elemento "Tutti gli elementi"
        ImageControlItem = New ImageControlItem
        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
        ImageControlItem.Text = My.Resources.TUTTI_I_CONTRATTI
        ImageControlItem.Tag = GUID_NULLO
        Indice = Me.ImageComboBoxContratto.Items.Add(ImageControlItem)
        If SIDContrattoSelezionato = GUID_NULLO Then
            Indice1 = Indice
        End If
        ' Conta is still 0 here, so the "all contracts" row is selected before any query runs.
        Me.ImageComboBoxContratto.SelectedIndex = Conta

        ' All three upstream selections are needed, because the contract queries filter on both
        ' organisation and supplier.
        If Me.ImageComboBoxTipoEvento.SelectedItem Is Nothing = False Then
            TipoEvento = Me.ImageComboBoxTipoEvento.SelectedItem.Tag
            If Me.ImageComboBoxOrganizzazione.SelectedItem Is Nothing = False Then
                SIDOrganizzazione = Me.ImageComboBoxOrganizzazione.SelectedItem.Tag

                Me.CheckBoxFiltraPerContratto.Visible = True
                Me.ImageComboBoxContratto.Visible = True

                If Me.ImageComboBoxFornitore.SelectedItem Is Nothing = False Then
                    ' When the "all suppliers" row is selected, its GUID_NULLO tag is the supplier
                    ' value bound to both queries below.
                    SIDFornitore = Me.ImageComboBoxFornitore.SelectedItem.Tag

                    Connessione = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

                    Try
                        Connessione.Open()
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                    If SwErrore = False Then
                        Conta = Conta + 1

                        ' ComboBox contratto BASE
                        StringaSQL = "Select SIDContratto, DescrizioneContratto"
                        ' The base-contract query filters on organisation and supplier and keeps
                        ' the row whose SIDContratto equals SIDFornitore. That row is read alone
                        ' and placed at index 1, right after "all".
                        StringaSQL = StringaSQL & " from Contratti"
                        StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        StringaSQL = StringaSQL & "   and SIDFornitore = @SIDFornitore"
                        ' This condition compares two columns of the same row. It is not compared
                        ' with the parameter.
                        StringaSQL = StringaSQL & "   and SIDContratto = SIDFornitore"
                        StringaSQL = StringaSQL & " order by DescrizioneContratto"

                        SwErrore = False
                        Comando = New SqlCommand(StringaSQL, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                        Try
                            Red = Comando.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                        End Try
                        If SwErrore = False Then
                            With Red
                                If .HasRows = True Then
                                    ' Only the first row is read, so if several rows meet the
                                    ' base-contract condition, just one is listed.
                                    .Read()
                                    SIDContratto = .GetGuid(0)
                                    DescrizioneContratto = .GetString(1).Trim
                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                    ImageControlItem.Text = DescrizioneContratto
                                    ImageControlItem.Tag = SIDContratto
                                    Indice = Me.ImageComboBoxContratto.Items.Add(ImageControlItem)
                                    If SIDContrattoSelezionato = SIDContratto Then
                                        Indice1 = Indice
                                    End If
                                End If
                                .Close()
                            End With

                            Conta = Conta + 1

                            ' ComboBox contratti aggiuntivi
                            StringaSQL = "Select SIDContratto, DescrizioneContratto"
                            StringaSQL = StringaSQL & " from Contratti"
                            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                            StringaSQL = StringaSQL & "   and SIDFornitore = @SIDFornitore"
                            ' The additional contracts are those of the same supplier whose SID
                            ' differs from the supplier's. For example, with contracts "Gamma" and
                            ' "Delta" the list is all (0), base (1), Delta (2), Gamma (3).
                            StringaSQL = StringaSQL & "   and SIDContratto <> SIDFornitore"
                            StringaSQL = StringaSQL & " order by DescrizioneContratto"

                            SwErrore = False
                            Comando = New SqlCommand(StringaSQL, Connessione)
                            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                            Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                            Try
                                Red = Comando.ExecuteReader()
                            Catch ex As Exception
                                SwErrore = True
                            End Try
                            If SwErrore = False Then
                                With Red
                                    If .HasRows = True Then
                                        While .Read()
                                            SIDContratto = .GetGuid(0)
                                            DescrizioneContratto = .GetString(1).Trim
                                            ImageControlItem = New ImageControlItem
                                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                                            ImageControlItem.Text = DescrizioneContratto
                                            ImageControlItem.Tag = SIDContratto
                                            Indice = Me.ImageComboBoxContratto.Items.Add(ImageControlItem)
                                            If SIDContrattoSelezionato = SIDContratto Then
                                                Indice1 = Indice
                                            End If
                                            Conta = Conta + 1
                                        End While
                                    End If
                                    .Close()
                                End With
                            End If

                        Else

                            ' Failure of the base-contract query adds an access-denied row,
                            ' disables the combo and ButtonFiltra, and leaves the dialog only
                            ' cancellable. A failure of the second query just keeps the rows
                            ' already listed.
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                            ImageControlItem.Tag = GUID_NULLO
                            Me.ImageComboBoxContratto.AddItem(ImageControlItem)
                            Me.ImageComboBoxContratto.SelectedIndex = 0
                            Me.ImageComboBoxContratto.Enabled = False
                            Me.ButtonFiltra.Enabled = False
                        End If

                        Connessione.Close()

                    End If
                End If
            End If
        End If

        ' Requested contract's position, or 0 when it is absent or was never loaded.
        ImageComboBoxContratto.SelectedIndex = Indice1

    End Sub

    ''' <summary>
    ''' Apply: flags the result as True before closing, so that ShowDialogConDati copies the
    ''' selections into its ByRef arguments once ShowDialog returns.
    ''' </summary>
    Private Sub ButtonFiltra_Click(sender As System.Object, e As System.EventArgs) Handles ButtonFiltra.Click
        ValoreRitorno_internal = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel: keeps the result False, so ShowDialogConDati returns without changing any argument.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

    Private Sub ImageComboBoxTipoEvento_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipoEvento.Load

    End Sub

    ''' <summary>
    ''' After a change of event type, the send-type and object-type lists are rebuilt with fixed
    ''' preselections. The caller's original choices in those two lists are therefore discarded.
    ''' This is skipped during the initial load because of the flag check.
    ''' </summary>
    Private Sub ImageComboBoxTipoEvento_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipoEvento.SelectedIndexChanged
        If SwControlloInCaricamento_internal = True Then
            Exit Sub
        End If

        ' CaricaComboBoxTipiInvio compares this event value with each send type by underlying
        ' number. The send type with the same number is selected, or the first item when none
        ' matches.
        Call Me.CaricaComboBoxTipiInvio(MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE)
        ' Under SMALLBUSINESS this object type is not listed, so the first remaining object type
        ' is selected instead.
        Call Me.CaricaComboBoxTipiOggetto(TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO)

    End Sub

    Private Sub ImageComboBoxTipoOggetto_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipoOggetto.Load

    End Sub

    Private Sub ImageComboBoxTipoOggetto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipoOggetto.SelectedIndexChanged

    End Sub

    Private Sub ImageComboBoxTipoInvio_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipoInvio.Load

    End Sub

    Private Sub ImageComboBoxTipoInvio_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipoInvio.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Each check box enables its combo only while checked. ShowDialogConDati still reads a
    ''' disabled combo's selection and returns it together with the False flag.
    ''' </summary>
    Private Sub CheckBoxFiltraPerTipoEvento_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFiltraPerTipoEvento.CheckedChanged
        If Me.CheckBoxFiltraPerTipoEvento.Checked = True Then
            Me.ImageComboBoxTipoEvento.Enabled = True
        Else
            Me.ImageComboBoxTipoEvento.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxFiltraPerTipoInvio_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFiltraPerTipoInvio.CheckedChanged
        If Me.CheckBoxFiltraPerTipoInvio.Checked = True Then
            Me.ImageComboBoxTipoInvio.Enabled = True
        Else
            Me.ImageComboBoxTipoInvio.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxFiltraPerTipoOggetto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFiltraPerTipoOggetto.CheckedChanged
        If Me.CheckBoxFiltraPerTipoOggetto.Checked = True Then
            Me.ImageComboBoxTipoOggetto.Enabled = True
        Else
            Me.ImageComboBoxTipoOggetto.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Disabling the organisation combo leaves its selection, and therefore the supplier and
    ''' contract lists loaded from it, unchanged.
    ''' </summary>
    Private Sub CheckBoxFiltraPerOrganizzazione_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFiltraPerOrganizzazione.CheckedChanged
        If Me.CheckBoxFiltraPerOrganizzazione.Checked = True Then
            Me.ImageComboBoxOrganizzazione.Enabled = True
        Else
            Me.ImageComboBoxOrganizzazione.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxFiltraPerFornitore_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFiltraPerFornitore.CheckedChanged
        If Me.CheckBoxFiltraPerFornitore.Checked = True Then
            Me.ImageComboBoxFornitore.Enabled = True
        Else
            Me.ImageComboBoxFornitore.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxFiltraPerContratto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFiltraPerContratto.CheckedChanged
        If Me.CheckBoxFiltraPerContratto.Checked = True Then
            Me.ImageComboBoxContratto.Enabled = True
        Else
            Me.ImageComboBoxContratto.Enabled = False
        End If
    End Sub

    Private Sub ImageComboBoxOrganizzazione_Load(sender As Object, e As EventArgs) Handles ImageComboBoxOrganizzazione.Load

    End Sub

    ''' <summary>
    ''' Each organisation change reloads suppliers with GUID_SISTEMA preselected. That is the
    ''' supplier placed at index 1, or the "all" row if the organisation has none. Unlike the
    ''' event-type handler, this one also runs during the initial load.
    ''' </summary>
    Private Sub ImageComboBoxOrganizzazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxOrganizzazione.SelectedIndexChanged
        Call Me.CaricaComboBoxFornitori(GUID_SISTEMA)
    End Sub

    Private Sub ImageComboBoxFornitore_Load(sender As Object, e As EventArgs) Handles ImageComboBoxFornitore.Load

    End Sub

    ''' <summary>
    ''' Each supplier change reloads contracts. The supplier's own SID is passed as the contract to
    ''' select. The base contract is the row whose SIDContratto equals its SIDFornitore, so it
    ''' becomes selected when present. When the "all suppliers" row is chosen, its GUID_NULLO tag
    ''' selects the "all contracts" row.
    ''' </summary>
    Private Sub ImageComboBoxFornitore_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxFornitore.SelectedIndexChanged
        Dim SIDFornitore As Guid

        If Me.ImageComboBoxFornitore.SelectedItem Is Nothing = False Then
            SIDFornitore = Me.ImageComboBoxFornitore.SelectedItem.Tag
        End If
        ' If no supplier is selected, SIDFornitore keeps its default Guid value. The contract list
        ' then shows its "all" row selected unless some row carries that same SID.
        Call Me.CaricaComboBoxContratti(SIDFornitore)
    End Sub

End Class
