' Creates new items in the structure tree. The handler reads the server, database, version and
' ancestor SIDs from the selected node's Tag, then branches on the node kind. Direct inserts call
' one CreaOModifica method on a shared SP instance, passing GUID_NULLO for the new record and a
' default name from My.Resources. They then test SP.ErroreProcedura, reload the branch with its
' Carica loader and open the last child for renaming. Dialog-driven kinds open a ShowDialogConDati
' form and reload only on its success value, which may be True, an enum member, a non-null SID or
' an image index other than a VIETATO key.
Imports LanleRix.Registry.RegeditDoveCaricarlo
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Informazioni
Imports LanleRix.Registry
Imports LanleRix.LIB
Imports LanleRix.Script
Imports LanleRix.ModuliStampa
Imports LanleRixCon.DB
Imports LanleRix.DBM
Imports LanleRixCon
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods
#If ACCESSO_IIS_VIA_TOKEN = True Then
Imports System.Net
#End If

Partial Public Class Asset
    Inherits UserControl

    ''' <summary>
    ''' Handles the New command of the tree's context menu. The kind of the selected node decides
    ''' what happens. Some kinds insert a row with a default name from My.Resources, reload the
    ''' branch and open the new node's label for editing. Others open a properties or selection
    ''' dialog and reload only when that dialog reports success. A node kind with no Case here makes
    ''' the command do nothing.
    ''' </summary>
    Private Sub CTMenuStripAssetNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetNuovo.Click

#Region " Codice "

        ' NodoPadre and the locals below are filled from the selected node and its Tag before any
        ' use. When nothing is selected the If below skips every branch, so these initial values
        ' are never read on any path.
        Dim NodoPadre As New TreeNode
        ' New on an enum type yields its zero member. The Select Case below only ever sees the
        ' value copied from Tag.TipoNodo, so this default never decides a branch.
        Dim Tipo As New TipoNodoAlberoStruttura
        Dim NomeServerNodoPadre As String = String.Empty
        Dim NomeDataBase As String = String.Empty
        Dim VersioneDataBase As Version
        ' Used only by the pre-3.0.0 workstation insert, which receives it as an element with no
        ' children.
        Dim XMLActionsCustomValues As New XElement("CustomValues")
        ' One variable holds the answer of whichever prompt a branch shows. That is either the
        ' Yes/No script-regeneration question of the connector Cases or the Yes/No/Cancel template
        ' question of the print-module folders. No branch shows both, so the value never carries
        ' over between prompts.
        Dim RisultatoMessageBox As DialogResult

        ' Lets queued window messages run before any database work starts, so the form can repaint
        ' first.
        Application.DoEvents()

        ' After a right-click, Albero_MouseDown has already made the clicked node the selection,
        ' so the command acts on the node under the mouse. SelectedNode is Nothing only when the
        ' tree has no selection at all, which the If below turns into a silent no-op.
        NodoPadre = Albero.SelectedNode

        ' With nothing selected the command does nothing.
        If NodoPadre Is Nothing = False Then
            ' Tag is read late-bound, so every node that can reach this handler needs a Tag
            ' exposing TipoNodo, NomeServer, NomeDataBase and VersioneDataBase. The branches below
            ' also read their own SID members from the same Tag. A missing member raises
            ' MissingMemberException at run time, and a node whose Tag is Nothing raises
            ' NullReferenceException.
            Tipo = NodoPadre.Tag.TipoNodo
            ' Server and database names are read once and passed to every SP call, dialog and
            ' loader below. A few dialog calls read NodoPadre.Tag.NomeServer and NomeDataBase
            ' again directly, which reaches the same Tag members.
            NomeServerNodoPadre = NodoPadre.Tag.NomeServer
            NomeDataBase = NodoPadre.Tag.NomeDataBase
            ' Every version split below uses this value, read from the selected node's own Tag
            ' rather than from the server root. Each node that can reach this handler therefore
            ' needs its database version in its Tag, not only the top-level server node.
            VersioneDataBase = NodoPadre.Tag.VersioneDataBase
            ' One SP instance serves the whole click. Each branch reads ErroreProcedura and
            ' DescrizioneErrore straight after its own call, so nothing else may use SP between a
            ' call and that check.
            Dim SP As New SP(ConnectionTimeOut)

            ' Node kinds matched by no Case are ignored.
            Select Case Tipo
                ' Besides the organisations folder, two other node kinds create a new organisation
                ' directly under the selected node. One is a node for an organisation without a
                ' connection. The other is the three server-root kinds whose database
                ' Albero_MouseDown treats as readable. Inaccessible and unsupported server roots
                ' have no Case here.
                Case TipoNodoAlberoStruttura.CartellaOrganizzazioni,
                     TipoNodoAlberoStruttura.Organizzazione_senza_connessione,
                     TipoNodoAlberoStruttura.ServerAggiornato, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                    ' False and GUID_NULLO fill the delete-flag and record-SID slots, the same two
                    ' slots the annotated calls further down label SwEliminaDati and SID. The
                    ' other arguments are default texts from My.Resources.
                    SP.SPOrganizzazioneCreaOModifica(NomeServerNodoPadre,
                                                     NomeDataBase,
                                                     False,
                                                     GUID_NULLO,
                                                     My.Resources.Nuova_organizzazione,
                                                     My.Resources.Centro_di_costo_non_definito,
                                                     My.Resources.Tipo_di_problema_non_definito,
                                                     My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                     My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                     My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                     My.Resources.Fornitore_predefinito,
                                                     My.Resources.Contratto_predefinito,
                                                     My.Resources.Priorità_predefinita,
                                                     My.Resources.Copertura_predefinita,
                                                     "ST",
                                                     My.Resources.Ticket_di_supporto,
                                                     My.Resources.Sospensione_amministrativa,
                                                     My.Resources.Sospensione_per_riapertura_ticket,
                                                     My.Resources.Tipo_di_flag_non_definito)
                    ' Success reloads the branch with CaricaOrganizzazioni, passing Nothing as its
                    ' second argument as every organisation reload in this handler does. The
                    ' reload is what makes the new row visible, since the insert itself does not
                    ' touch the tree.
                    If SP.ErroreProcedura = False Then
                        CaricaOrganizzazioni(NodoPadre, Nothing)
                        ' The branch is reloaded, then expanded, and only then is its last child
                        ' put into label editing. The new default-named organisation is therefore
                        ' visible and editable in one step.
                        NodoPadre.Expand()
                        ' BeginEdit opens the last child for label editing so the default name can
                        ' be typed over. This relies on the reload placing the new row last.
                        ' TreeNode.BeginEdit throws InvalidOperationException unless
                        ' Albero.LabelEdit is True.
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        ' On failure nothing is reloaded, so the branch keeps its earlier children
                        ' and only the procedure's error text appears in a critical box. The same
                        ' failure handling follows every direct insert in this handler.
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' Same call and follow-up as the folder Case above. Keep the two argument lists
                ' identical.
                Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250
                    ' Here NodoPadre is an organisation node rather than a folder. The reload, the
                    ' expansion and the label editing all act on that organisation node and its
                    ' last child. Organizzazione250 nodes take the same path whatever
                    ' VersioneDataBase holds.
                    SP.SPOrganizzazioneCreaOModifica(NomeServerNodoPadre,
                                                     NomeDataBase,
                                                     False,
                                                     GUID_NULLO,
                                                     My.Resources.Nuova_organizzazione,
                                                     My.Resources.Centro_di_costo_non_definito,
                                                     My.Resources.Tipo_di_problema_non_definito,
                                                     My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                     My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                     My.Resources.Tipo_di_gruppo_di_supporto_predefinito,
                                                     My.Resources.Fornitore_predefinito,
                                                     My.Resources.Contratto_predefinito,
                                                     My.Resources.Priorità_predefinita,
                                                     My.Resources.Copertura_predefinita,
                                                     "ST",
                                                     My.Resources.Ticket_di_supporto,
                                                     My.Resources.Sospensione_amministrativa,
                                                     My.Resources.Sospensione_per_riapertura_ticket,
                                                     My.Resources.Tipo_di_flag_non_definito)
                    ' Same success test as the folder Case. Only an ErroreProcedura of False
                    ' reloads, expands and opens LastNode for editing.
                    If SP.ErroreProcedura = False Then
                        CaricaOrganizzazioni(NodoPadre, Nothing)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' In this and the other dialog-driven Cases the tree is reloaded only when
                ' ShowDialogConDati returns True. False leaves the branch as it was.
                Case TipoNodoAlberoStruttura.CartellaUtentiELogin
                    ' FormNuovaLoginSistema receives only the server, the database and the
                    ' timeout, and does the creation itself. Its Boolean result is the only signal
                    ' this handler uses.
                    Dim NuovaLoginSistema As New FormNuovaLoginSistema
                    If NuovaLoginSistema.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut) = True Then
                        ' CaricaUtentiOGruppi rebuilds the users-and-logins folder from the
                        ' database. Unlike the direct inserts, no label is opened for editing
                        ' afterwards.
                        CaricaUtentiOGruppi(NodoPadre)
                        NodoPadre.Expand()
                    End If
                Case TipoNodoAlberoStruttura.CartellaRuoliDataBase
                    ' Same pattern for database roles. The dialog does the work, and a True return
                    ' is the only thing that triggers CaricaRuoli on this folder.
                    Dim NuovoRuolo As New FormNuovoRuoloDataBase
                    If NuovoRuolo.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut) = True Then
                        CaricaRuoli(NodoPadre)
                        NodoPadre.Expand()
                    End If
                ' The three connector Cases run on nodes whose Tag carries NomeServerConnettore
                ' and NomeServizioNT. The sites Case also reads StringaShareConnettoreLanleRix
                ' from the same Tag, so a connector node missing any of these members fails at run
                ' time on the late-bound read.
                Case TipoNodoAlberoStruttura.ConnettoreLanleRixConDataShares
                    Dim Porta As Integer
                    Dim StringaShareConnettoreLanleRix As String = String.Empty
                    Dim NomeServerConnettore As String = String.Empty
                    ' RitornoFunzione is a ReturnGestioneDataShare member, not a Boolean. The If
                    ' below treats only CREAZIONE_VALORE_DATASHARE_ESEGUITA as success.
                    Dim RitornoFunzione As ReturnGestioneDataShare
                    ' Passed to the dialog as False. Its value after the dialog returns is not
                    ' read anywhere in this Case.
                    Dim SessioneInAvvio As Boolean = False

                    ' The share list is loaded before the dialog and again after a confirmed
                    ' change. The port is read on every click from the database, using the node's
                    ' connector server and NT service name.
                    ConnettoreLanleRixConCaricaDataShares(NodoPadre)
                    Dim FrmProprietàShareDatiConnettore As New FormProprietàConnettoreLanleRixShareDati
                    ' The connector server name is copied into a local for the dialog. The port
                    ' lookup and the script regeneration below read
                    ' NodoPadre.Tag.NomeServerConnettore again instead of using this copy.
                    NomeServerConnettore = NodoPadre.Tag.NomeServerConnettore
                    ' The port comes from the configuration stored in NomeDataBase for this
                    ' connector server and NT service. The dialog is therefore given the port the
                    ' database records for this connector, looked up fresh on each click.
                    Porta = LeggiConfigurazionePortaDelConnettore(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre.Tag.NomeServerConnettore, NodoPadre.Tag.NomeServizioNT)

                    ' StringaShareConnettoreLanleRix is passed empty and SessioneInAvvio False for
                    ' a new share.
                    RitornoFunzione = FrmProprietàShareDatiConnettore.ShowDialogConDati(StringaShareConnettoreLanleRix,
                                                                                              SessioneInAvvio,
                                                                                              NomeServerNodoPadre,
                                                                                              NomeDataBase,
                                                                                              ConnectionTimeOut,
                                                                                              NomeServerConnettore,
                                                                                              Porta)
                    ' Only Connettore_LanleRixCon_Modificato_Ok reloads the branch and offers
                    ' script regeneration. Every other return value leaves the tree untouched.
                    If RitornoFunzione = ReturnGestioneDataShare.CREAZIONE_VALORE_DATASHARE_ESEGUITA Then
                        ' The second load after success makes the new share appear. The load at
                        ' the top of this Case only refreshed the list before the dialog opened.
                        ConnettoreLanleRixConCaricaDataShares(NodoPadre)
                        NodoPadre.Expand()

                        ' Answering No leaves the connector's update scripts as they were. The
                        ' dialog's change stands either way, and this prompt is the only place
                        ' regeneration is offered in this flow.
                        RisultatoMessageBox = MsgBox(My.Resources.Questa_operazione_richiede_che_gli_script_di_aggiornamento_del_connettore_siano_rigenerati_Vuoi_rigenerarli_adesso, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                        ' Only the Yes button leads into regeneration. The YesNo box offers no
                        ' other path, so any other answer ends the Case with the share saved and
                        ' the scripts untouched.
                        If RisultatoMessageBox = Windows.Forms.DialogResult.Yes Then
                            ' The hourglass is raised before the regeneration. Both outcomes
                            ' restore the default cursor before their message box, so the box
                            ' never shows under the hourglass.
                            RaiseEvent MostraCursoreClessidra()
                            ' AggiornaScriptConnettoreLanleRix reads the connector server and NT
                            ' service straight from the Tag and reports the outcome as a Boolean.
                            ' The failure message refers the user to the connector's log for
                            ' details, since none are returned here.
                            If AggiornaScriptConnettoreLanleRix(NomeServerNodoPadre, NomeDataBase, NodoPadre.Tag.NomeServerConnettore, NodoPadre.Tag.NomeServizioNT) = True Then
                                RaiseEvent MostraCursoreDefault()
                                MsgBox(My.Resources.Script_generati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            Else
                                RaiseEvent MostraCursoreDefault()
                                MsgBox(My.Resources.Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    End If
                ' Same flow as the data shares. The site dialog also gets the node's
                ' StringaShareConnettoreLanleRix and a newly created SitoAggiornamento.
                Case TipoNodoAlberoStruttura.ConnettoreLanleRixConSiti
                    Dim Porta As Integer
                    Dim StringaShareConnettoreLanleRix As String = String.Empty
                    Dim NomeServerConnettore As String = String.Empty
                    Dim RitornoFunzione As ReturnGestioneSiti
                    ' A newly constructed SitoAggiornamento is handed to the dialog, so creation
                    ' starts from a fresh object rather than from one read from the tree.
                    Dim SitoDaAggiornare As New LanleRixCon.MetodiRemoti.SitoAggiornamento

                    ' Sites are loaded before the dialog and again after a successful creation,
                    ' the same two-load pattern as the data shares.
                    ConnettoreLanleRixConCaricaSiti(NodoPadre)
                    Dim FrmProprietàSito As New FormProprietàConnettoreLanleRixSito
                    NomeServerConnettore = NodoPadre.Tag.NomeServerConnettore
                    Porta = LeggiConfigurazionePortaDelConnettore(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre.Tag.NomeServerConnettore, NodoPadre.Tag.NomeServizioNT)
                    ' The share string comes from the sites node's Tag. The data-shares Case
                    ' passes an empty string in its place.
                    StringaShareConnettoreLanleRix = NodoPadre.Tag.StringaShareConnettoreLanleRix

                    ' This overload returns a ReturnGestioneSiti member. Only
                    ' CREAZIONE_SITO_ESEGUITA leads to the reload and the regeneration prompt.
                    RitornoFunzione = FrmProprietàSito.ShowDialogConDati(NomeServerNodoPadre,
                                                                                         NomeDataBase,
                                                                                         ConnectionTimeOut,
                                                                                         NomeServerConnettore,
                                                                                         Porta, StringaShareConnettoreLanleRix,
                                                                                         SitoDaAggiornare)

                    If RitornoFunzione = ReturnGestioneSiti.CREAZIONE_SITO_ESEGUITA Then
                        ConnettoreLanleRixConCaricaSiti(NodoPadre)
                        NodoPadre.Expand()

                        ' The regeneration prompt and its two outcome boxes match the data-shares
                        ' Case, including the hourglass raised before
                        ' AggiornaScriptConnettoreLanleRix and cleared before either message.
                        RisultatoMessageBox = MsgBox(My.Resources.Questa_operazione_richiede_che_gli_script_di_aggiornamento_del_connettore_siano_rigenerati_Vuoi_rigenerarli_adesso, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                        If RisultatoMessageBox = Windows.Forms.DialogResult.Yes Then
                            RaiseEvent MostraCursoreClessidra()
                            If AggiornaScriptConnettoreLanleRix(NomeServerNodoPadre, NomeDataBase, NodoPadre.Tag.NomeServerConnettore, NodoPadre.Tag.NomeServizioNT) = True Then
                                RaiseEvent MostraCursoreDefault()
                                MsgBox(My.Resources.Script_generati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            Else
                                RaiseEvent MostraCursoreDefault()
                                MsgBox(My.Resources.Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    End If
                ' Same flow for script shares. SottochiaveScriptCartellaRadice is passed empty.
                Case TipoNodoAlberoStruttura.ConnettoreLanleRixConScriptShares
                    Dim Porta As Integer
                    ' The dialog receives no preset root subkey for the new script share, because
                    ' this local stays empty up to the call.
                    Dim SottochiaveScriptCartellaRadice As String = String.Empty
                    Dim NomeServerConnettore As String = String.Empty
                    ' Ritorno is a ReturnGestioneScriptShare member. Success is
                    ' CREAZIONE_VALORE_SCRIPTSHARE_ESEGUITO, and every other member leaves the
                    ' tree as it was.
                    Dim Ritorno As ReturnGestioneScriptShare

                    ConnettoreLanleRixConCaricaScriptShares(NodoPadre)
                    Dim ScriptSharce As New FormProprietàConnettoreLanleRixShareScript
                    NomeServerConnettore = NodoPadre.Tag.NomeServerConnettore
                    ' The port is looked up the same way as in the data-share and site Cases, from
                    ' the configuration stored for this connector server and NT service.
                    Porta = LeggiConfigurazionePortaDelConnettore(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre.Tag.NomeServerConnettore, NodoPadre.Tag.NomeServizioNT)

                    Ritorno = ScriptSharce.ShowDialogConDati(SottochiaveScriptCartellaRadice,
                                                                             NomeServerNodoPadre,
                                                                             NomeDataBase,
                                                                             ConnectionTimeOut, NomeServerConnettore,
                                                                             Porta)
                    If Ritorno = ReturnGestioneScriptShare.CREAZIONE_VALORE_SCRIPTSHARE_ESEGUITO Then
                        ConnettoreLanleRixConCaricaScriptShares(NodoPadre)
                        NodoPadre.Expand()

                        ' This is the third copy of the regeneration prompt. A change to its
                        ' wording or outcomes has to be made in the data-share, site and
                        ' script-share Cases alike to keep the three flows consistent.
                        RisultatoMessageBox = MsgBox(My.Resources.Questa_operazione_richiede_che_gli_script_di_aggiornamento_del_connettore_siano_rigenerati_Vuoi_rigenerarli_adesso, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                        If RisultatoMessageBox = Windows.Forms.DialogResult.Yes Then
                            RaiseEvent MostraCursoreClessidra()
                            If AggiornaScriptConnettoreLanleRix(NomeServerNodoPadre, NomeDataBase, NodoPadre.Tag.NomeServerConnettore, NodoPadre.Tag.NomeServizioNT) = True Then
                                RaiseEvent MostraCursoreDefault()
                                MsgBox(My.Resources.Script_generati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            Else
                                RaiseEvent MostraCursoreDefault()
                                MsgBox(My.Resources.Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    End If
                ' File extensions are created through FormProprietàEstensioneFile. It receives
                ' NodoPadre and the icon-path variable along with the usual connection data.
                Case TipoNodoAlberoStruttura.CartellaEstensioniFile
                    Dim NuovaEstensioneFile As New FormProprietàEstensioneFile
                    Dim Risposta As DialogResult
                    Dim PathIconaLanleRixConNuovaEstensione As String = String.Empty

                    PathIconaLanleRixConNuovaEstensione = ""
                    ' This dialog reports its outcome as an image index rather than True or False.
                    Risposta = NuovaEstensioneFile.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, PathIconaLanleRixConNuovaEstensione)
                    ' A result equal to the DOCUMENTO_VIETATO index skips the icon update and the
                    ' reload, and any other value counts as success. ImageCollection.IndexOfKey
                    ' returns -1 for an unknown key, so that key must exist in ImageListDinamica
                    ' for this test to mean anything.
                    If Risposta <> Icone.ImageListDinamica.Images.IndexOfKey(Icone.DOCUMENTO_VIETATO) Then
                        ' Receives whatever PathIconaLanleRixConNuovaEstensione holds after the
                        ' dialog. It was set to "" just before the dialog opened.
                        Icone.ModificaIconaEstensioneFile(NomeServerNodoPadre, NomeDataBase, PathIconaLanleRixConNuovaEstensione)
                        ' The folder is rebuilt only after ModificaIconaEstensioneFile has run, so
                        ' the reload follows the icon update for the new extension.
                        CaricaEstensioniFile(NodoPadre)
                        NodoPadre.Expand()
                    End If
                ' The seven global template folders share one flow. The folder kind is mapped to a
                ' TipoModulo, the user is asked whether to start from a template, and the folder
                ' is reloaded with the loader that fits the database version.
                Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobali,
                     TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliPostazioni,
                     TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliServiziAccessori,
                     TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliHardware,
                     TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliContratti,
                     TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliServiziEnterprise,
                     TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliOperatori
                    ' The inner Select lists exactly the values of the outer Case, so
                    ' TipoModuloStampa is always assigned. The same node-kind-to-TipoModulo
                    ' mapping is repeated for global pages, local templates and local pages. A new
                    ' print-template kind needs all four places updated.
                    Dim TipoModuloStampa As TipoModulo
                    ' Four folder kinds map to MODULO_STAMPA_TICKET_GENERICO: the generic folder
                    ' and the accessory-service, contract and operator folders. Only the
                    ' workstation, hardware and enterprise-service folders get their own module
                    ' type.
                    Select Case Tipo
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobali
                            TipoModuloStampa = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliPostazioni
                            TipoModuloStampa = TipoModulo.MODULO_STAMPA_POSTAZIONE
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliServiziAccessori
                            TipoModuloStampa = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliHardware
                            TipoModuloStampa = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliContratti
                            TipoModuloStampa = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliServiziEnterprise
                            TipoModuloStampa = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaGlobaliOperatori
                            TipoModuloStampa = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                    End Select
                    ' Yes imports from a template and No opens the blank-module dialog. Cancel
                    ' matches no Case and does nothing.
                    RisultatoMessageBox = MsgBox(My.Resources.Vuoi_caricare_il_modulo_da_un_modello, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, My.Resources.Caricamento_modello)
                    ' The answer drives two different creation paths. Only Yes and No have a Case,
                    ' so Cancel falls through the Select and ends the command.
                    Select Case RisultatoMessageBox
                        Case Windows.Forms.DialogResult.Yes
                            ' The hourglass is raised and DoEvents lets it paint before
                            ' ImportaTemplateModuloStampa starts. The user therefore sees the busy
                            ' cursor during the import.
                            RaiseEvent MostraCursoreClessidra()
                            Application.DoEvents()

                            ' GUID_NULLO is the organisation argument for global templates. The
                            ' local-template branch passes SIDOrganizzazione in the same place.
                            ImportaTemplateModuloStampa(NodoPadre, GUID_NULLO, TipoModuloStampa)

                            ' The hourglass event is raised a second time after the import, before
                            ' the version-dependent reload. MostraCursoreDefault is raised only
                            ' once, after the reload.
                            RaiseEvent MostraCursoreClessidra()
                            Application.DoEvents()

                            ' Databases below 3.5.0 use the 250 loader and the rest the 350 one.
                            ' For example, 3.0.3 loads with CaricaModuliStampaGlobali250 and 3.5.0
                            ' with CaricaModuliStampaGlobali350.
                            If VersioneDataBase < New Version(3, 5, 0) Then
                                CaricaModuliStampaGlobali250(NodoPadre, TipoModuloStampa)
                            Else
                                CaricaModuliStampaGlobali350(NodoPadre, TipoModuloStampa)
                            End If

                            ' The default cursor comes back only after the reload, so the busy
                            ' cursor covers the import and the rebuild together.
                            RaiseEvent MostraCursoreDefault()
                            Application.DoEvents()

                            ' Expand comes last on this path. Unlike the direct inserts, the
                            ' imported module is not opened for renaming.
                            NodoPadre.Expand()

                        Case Windows.Forms.DialogResult.No
                            ' The blank-module dialog receives the database version, GUID_NULLO as
                            ' the organisation for a global module, and the mapped
                            ' TipoModuloStampa.
                            Dim NuovoModulo As New FormNuovoModuloStampa

                            If NuovoModulo.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, VersioneDataBase, GUID_NULLO, TipoModuloStampa) = False Then
                                ' Cancelling returns before any cursor change, so there is nothing
                                ' to restore.
                                Exit Sub
                            End If

                            ' On the No path the hourglass is raised only after the dialog closes,
                            ' so the dialog itself is shown with the normal cursor.
                            RaiseEvent MostraCursoreClessidra()
                            Application.DoEvents()

                            If VersioneDataBase < New Version(3, 5, 0) Then
                                CaricaModuliStampaGlobali250(NodoPadre, TipoModuloStampa)
                            Else
                                CaricaModuliStampaGlobali350(NodoPadre, TipoModuloStampa)
                            End If

                            RaiseEvent MostraCursoreDefault()
                            Application.DoEvents()

                            NodoPadre.Expand()
                    End Select

                ' Adding a page works in three steps. The pages are loaded, then a page named
                ' Nuova_pagina is inserted under the module SID from the Tag. The pages are loaded
                ' again so the new page is LastNode for label editing. For global templates the
                ' organisation argument is GUID_NULLO.
                Case TipoNodoAlberoStruttura.RamoModuloStampaGlobaleTicket,
                     TipoNodoAlberoStruttura.RamoModuloStampaGlobalePostazione,
                     TipoNodoAlberoStruttura.RamoModuloStampaGlobaleServizioAccessorio,
                     TipoNodoAlberoStruttura.RamoModuloStampaGlobaleHardware,
                     TipoNodoAlberoStruttura.RamoModuloStampaGlobaleContratto,
                     TipoNodoAlberoStruttura.RamoModuloStampaGlobaleServizioEnterprise,
                     TipoNodoAlberoStruttura.RamoModuloStampaGlobaleOperatore
                    ' The branch kind is mapped with the same table as the global template
                    ' folders. The ticket, accessory, contract and operator branches share
                    ' MODULO_STAMPA_TICKET_GENERICO.
                    Dim TipoModuloStampaLocale As TipoModulo

                    Select Case Tipo
                        Case TipoNodoAlberoStruttura.RamoModuloStampaGlobaleTicket
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.RamoModuloStampaGlobalePostazione
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_POSTAZIONE
                        Case TipoNodoAlberoStruttura.RamoModuloStampaGlobaleServizioAccessorio
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.RamoModuloStampaGlobaleHardware
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                        Case TipoNodoAlberoStruttura.RamoModuloStampaGlobaleContratto
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.RamoModuloStampaGlobaleServizioEnterprise
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                        Case TipoNodoAlberoStruttura.RamoModuloStampaGlobaleOperatore
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                    End Select
                    ' Same 3.5.0 split as the template folders: below it the 250 page loader runs,
                    ' otherwise the 350 one.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        CaricaModuliStampaGlobaliPagine250(NodoPadre, TipoModuloStampaLocale)
                    Else
                        CaricaModuliStampaGlobaliPagine350(NodoPadre, TipoModuloStampaLocale)
                    End If
                    ' The new page is created under the module SID carried by the branch node's
                    ' own Tag. A branch node without SIDModuloStampa fails on this late-bound read
                    ' after the first page load.
                    Dim SIDModuloStampa As Guid = NodoPadre.Tag.SIDModuloStampa
                    ' The first GUID_NULLO fills the organisation slot, which stays empty for
                    ' global modules. The second is the new page's own SID. The local-page Case
                    ' passes SIDOrganizzazione in the first of these slots.
                    SP.SPModuloStampaPaginaCreaOModifica(NomeServerNodoPadre,
                                                         NomeDataBase,
                                                         False,
                                                         GUID_NULLO,
                                                         SIDModuloStampa,
                                                         GUID_NULLO,
                                                         My.Resources.Nuova_pagina)
                    ' Success reloads with the same version-dependent loader used before the
                    ' insert. For example, a 3.0.3 database loads pages with the 250 loader both
                    ' times.
                    If SP.ErroreProcedura = False Then
                        If VersioneDataBase < New Version(3, 5, 0) Then
                            CaricaModuliStampaGlobaliPagine250(NodoPadre, TipoModuloStampaLocale)
                        Else
                            CaricaModuliStampaGlobaliPagine350(NodoPadre, TipoModuloStampaLocale)
                        End If
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' The general-query dialog receives the tree-kind constant, the node and the
                ' progress bar. The matching loader runs only when the dialog returns True. The
                ' region, technician and three flag Cases below differ only in the constant and
                ' the loader.
                Case TipoNodoAlberoStruttura.RamoMacroOrganizzazione
                    ' The dialog receives the tree constant MACRO_ORGANIZZAZIONI, the branch node
                    ' and the shared progress bar. It creates the component itself, so this Case
                    ' makes no SP call.
                    Dim NuovaQueryRentadorNuovoComponente As New FormQueryRentadorNuovoComponente
                    If NuovaQueryRentadorNuovoComponente.ShowDialogConDati(NomeServerNodoPadre,
                                                                           NomeDataBase,
                                                                           ConnectionTimeOut,
                                                                           TipoAlbero.MACRO_ORGANIZZAZIONI,
                                                                           NodoPadre,
                                                                           ProgressBarCaricamentoDati_internal) = True Then
                        ' The loader runs on the same branch node the dialog received, so the new
                        ' component appears under it.
                        CaricaMacroOrganizzazioniOrganizzazioni(NodoPadre)
                        NodoPadre.Expand()
                    End If
                Case TipoNodoAlberoStruttura.RamoRegione
                    Dim NuovaQueryRentadorNuovoComponente As New FormQueryRentadorNuovoComponente
                    If NuovaQueryRentadorNuovoComponente.ShowDialogConDati(NomeServerNodoPadre,
                                                                           NomeDataBase,
                                                                           ConnectionTimeOut,
                                                                           TipoAlbero.REGIONI,
                                                                           NodoPadre,
                                                                           ProgressBarCaricamentoDati_internal) = True Then
                        ' Regions reload with their own loader. The general-query dialog and its
                        ' True test are the same as for macro-organisations.
                        CaricaRegioniOrganizzazioni(NodoPadre)
                        NodoPadre.Expand()
                    End If

                Case TipoNodoAlberoStruttura.RamoTecnico
                    Dim NuovaQueryRentadorNuovoComponente As New FormQueryRentadorNuovoComponente
                    If NuovaQueryRentadorNuovoComponente.ShowDialogConDati(NomeServerNodoPadre,
                                                                           NomeDataBase,
                                                                           ConnectionTimeOut,
                                                                           TipoAlbero.TECNICI,
                                                                           NodoPadre,
                                                                           ProgressBarCaricamentoDati_internal) = True Then
                        ' Technicians are the only general-query children that switch loader at
                        ' 3.5.0.
                        If VersioneDataBase < New Version(3, 5, 0) Then
                            CaricaTecniciOrganizzazioni250(NodoPadre)
                        Else
                            CaricaTecniciOrganizzazioni350(NodoPadre)
                        End If
                        NodoPadre.Expand()
                    End If
                ' QGFlag1 nodes share this Case with the RamoQGFlag1 branch and open the same
                ' dialog with QG_FLAG1. Flags 2 and 3 list only their branch kinds here.
                Case TipoNodoAlberoStruttura.RamoQGFlag1, TipoNodoAlberoStruttura.QGFlag1
                    Dim NuovaQueryRentadorNuovoComponente As New FormQueryRentadorNuovoComponente
                    If NuovaQueryRentadorNuovoComponente.ShowDialogConDati(NomeServerNodoPadre,
                                                                           NomeDataBase,
                                                                           ConnectionTimeOut,
                                                                           TipoAlbero.QG_FLAG1,
                                                                           NodoPadre,
                                                                           ProgressBarCaricamentoDati_internal) = True Then
                        CaricaQGFlag1Organizzazioni(NodoPadre)
                        NodoPadre.Expand()
                    End If
                ' Second query-group flag. The dialog call is the same apart from QG_FLAG2, and
                ' CaricaQGFlag2Organizzazioni reloads on True.
                Case TipoNodoAlberoStruttura.RamoQGFlag2
                    Dim NuovaQueryRentadorNuovoComponente As New FormQueryRentadorNuovoComponente
                    If NuovaQueryRentadorNuovoComponente.ShowDialogConDati(NomeServerNodoPadre,
                                                                           NomeDataBase,
                                                                           ConnectionTimeOut,
                                                                           TipoAlbero.QG_FLAG2,
                                                                           NodoPadre,
                                                                           ProgressBarCaricamentoDati_internal) = True Then
                        CaricaQGFlag2Organizzazioni(NodoPadre)
                        NodoPadre.Expand()
                    End If
                ' Third query-group flag. The dialog call is the same apart from QG_FLAG3, and
                ' CaricaQGFlag3Organizzazioni reloads on True.
                Case TipoNodoAlberoStruttura.RamoQGFlag3
                    Dim NuovaQueryRentadorNuovoComponente As New FormQueryRentadorNuovoComponente
                    If NuovaQueryRentadorNuovoComponente.ShowDialogConDati(NomeServerNodoPadre,
                                                                           NomeDataBase,
                                                                           ConnectionTimeOut,
                                                                           TipoAlbero.QG_FLAG3,
                                                                           NodoPadre,
                                                                           ProgressBarCaricamentoDati_internal) = True Then
                        CaricaQGFlag3Organizzazioni(NodoPadre)
                        NodoPadre.Expand()
                    End If
                Case TipoNodoAlberoStruttura.CartellaAree
                    Dim NodoRadice As TreeNode

                    ' FirstNode is Nothing when the folder has no children, and that Nothing is
                    ' then what AAA_CaricaSistema receives.
                    NodoRadice = NodoPadre.FirstNode
                    ' AAA_CaricaSistema runs on every New in the area folder, before CaricaAree
                    ' and before the insert, so its work repeats each time an area is added.
                    AAA_CaricaSistema(NodoRadice, Nothing)
                    ' The areas are loaded before the insert, and after success CaricaAree runs
                    ' again so the new area becomes the last child opened for editing.
                    CaricaAree(NodoPadre, Nothing)
                    ' The area is created under the organisation whose SID this folder's Tag
                    ' carries.
                    Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
                    ' The area is inserted with False in the delete-flag slot, the organisation
                    ' from the folder's Tag, GUID_NULLO for the new area's own SID and the default
                    ' Nuova_area name.
                    SP.SPAreaCreaOModifica(NomeServerNodoPadre,
                                           NomeDataBase,
                                           False,
                                           SIDOrganizzazione,
                                           GUID_NULLO,
                                           My.Resources.Nuova_area)
                    If SP.ErroreProcedura = False Then
                        CaricaAree(NodoPadre, Nothing)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' Local templates always reload through the 350 loaders, whatever VersioneDataBase
                ' holds. Only the global templates switch loader at 3.5.0.
                Case TipoNodoAlberoStruttura.CartellaModuliStampaLocali,
                     TipoNodoAlberoStruttura.CartellaModuliStampaLocaliPostazioni,
                     TipoNodoAlberoStruttura.CartellaModuliStampaLocaliServiziAccessori,
                     TipoNodoAlberoStruttura.CartellaModuliStampaLocaliHardware,
                     TipoNodoAlberoStruttura.CartellaModuliStampaLocaliContratti,
                     TipoNodoAlberoStruttura.CartellaModuliStampaLocaliServiziEnterprise,
                     TipoNodoAlberoStruttura.CartellaModuliStampaLocaliOperatori
                    Dim TipoModuloStampaLocale As TipoModulo
                    ' The organisation SID is read from the local folder's Tag. It both ties an
                    ' imported template to the organisation and goes to FormNuovoModuloStampa in
                    ' the slot where the global folders pass GUID_NULLO.
                    Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione

                    ' Same kind-to-TipoModulo table as the global folders, applied to the seven
                    ' local template folders.
                    Select Case Tipo
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaLocali
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaLocaliPostazioni
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_POSTAZIONE
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaLocaliServiziAccessori
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaLocaliHardware
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaLocaliContratti
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaLocaliServiziEnterprise
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                        Case TipoNodoAlberoStruttura.CartellaModuliStampaLocaliOperatori
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                    End Select

                    RisultatoMessageBox = MsgBox(My.Resources.Vuoi_caricare_il_modulo_da_un_modello, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, My.Resources.Caricamento_modello)
                    Select Case RisultatoMessageBox
                        Case Windows.Forms.DialogResult.Yes
                            ' On the Yes path the hourglass is raised before the import and,
                            ' unlike the global folders, not raised again before the reload.
                            RaiseEvent MostraCursoreClessidra()
                            ' SIDOrganizzazione in the organisation slot ties the imported
                            ' template to this organisation.
                            ImportaTemplateModuloStampa(NodoPadre, SIDOrganizzazione, TipoModuloStampaLocale)
                            ' DoEvents runs after the import, letting queued repaints happen
                            ' before CaricaModuliStampaLocali350 rebuilds the folder.
                            Application.DoEvents()
                            CaricaModuliStampaLocali350(NodoPadre, TipoModuloStampaLocale)
                            RaiseEvent MostraCursoreDefault()
                            Application.DoEvents()
                            NodoPadre.Expand()
                        Case Windows.Forms.DialogResult.No
                            Dim NuovoModulo As New FormNuovoModuloStampa

                            ' The dialog receives VersioneDataBase and the organisation SID. The
                            ' reload that follows is the 350 loader whatever the version.
                            If NuovoModulo.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, TipoModuloStampaLocale) = False Then
                                ' Cancelling returns before the hourglass is raised.
                                Exit Sub
                            Else
                                RaiseEvent MostraCursoreClessidra()
                                Application.DoEvents()
                                CaricaModuliStampaLocali350(NodoPadre, TipoModuloStampaLocale)
                                RaiseEvent MostraCursoreDefault()
                                Application.DoEvents()
                                NodoPadre.Expand()
                            End If

                    End Select

                ' In the local page branches, the page is created under both the organisation and
                ' the module SID from the branch's Tag. Only the 350 page loader is used, with no
                ' version test.
                Case TipoNodoAlberoStruttura.RamoModuloStampaLocaleTicket,
                     TipoNodoAlberoStruttura.RamoModuloStampaLocalePostazione,
                     TipoNodoAlberoStruttura.RamoModuloStampaLocaleServizioAccessorio,
                     TipoNodoAlberoStruttura.RamoModuloStampaLocaleHardware,
                     TipoNodoAlberoStruttura.RamoModuloStampaLocaleContratto,
                     TipoNodoAlberoStruttura.RamoModuloStampaLocaleServizioEnterprise,
                     TipoNodoAlberoStruttura.RamoModuloStampaLocaleOperatore
                    Dim TipoModuloStampaLocale As TipoModulo
                    Select Case Tipo
                        Case TipoNodoAlberoStruttura.RamoModuloStampaLocaleTicket
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.RamoModuloStampaLocalePostazione
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_POSTAZIONE
                        Case TipoNodoAlberoStruttura.RamoModuloStampaLocaleServizioAccessorio
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.RamoModuloStampaLocaleHardware
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                        Case TipoNodoAlberoStruttura.RamoModuloStampaLocaleContratto
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        Case TipoNodoAlberoStruttura.RamoModuloStampaLocaleServizioEnterprise
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                        Case TipoNodoAlberoStruttura.RamoModuloStampaLocaleOperatore
                            TipoModuloStampaLocale = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                    End Select
                    ' Pages are loaded first, and after the insert the same loader runs again so
                    ' the new page is LastNode.
                    CaricaModuliStampaLocaliPagine350(NodoPadre, TipoModuloStampaLocale)
                    Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
                    Dim SIDModuloStampa As Guid = NodoPadre.Tag.SIDModuloStampa
                    ' The argument order matches the global-page call except for the organisation
                    ' slot, which carries SIDOrganizzazione instead of GUID_NULLO.
                    SP.SPModuloStampaPaginaCreaOModifica(NomeServerNodoPadre,
                                                         NomeDataBase,
                                                         False,
                                                         SIDOrganizzazione,
                                                         SIDModuloStampa,
                                                         GUID_NULLO,
                                                         My.Resources.Nuova_pagina)
                    If SP.ErroreProcedura = False Then
                        CaricaModuliStampaLocaliPagine350(NodoPadre, TipoModuloStampaLocale)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' Sites sit under an area, so the folder's Tag must carry SIDOrganizzazione and
                ' SIDArea before the insert can run.
                Case TipoNodoAlberoStruttura.CartellaSiti
                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    ' Sites, buildings, floors and rooms follow one pattern. The folder is loaded
                    ' and every ancestor SID is read from the folder's Tag. A child is inserted
                    ' with a default name and GUID_NULLO as its own SID. The folder is reloaded
                    ' and the new last node is opened for renaming. Each deeper level adds one
                    ' more ancestor SID, so a folder's Tag must carry the whole chain above it.
                    CaricaSiti(NodoPadre, Nothing)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDArea = NodoPadre.Tag.SIDArea
                    ' GUID_NULLO after SIDArea is the new site's own SID. The default Nuovo_sito
                    ' name is what the user types over once the label opens for editing.
                    SP.SPSitoCreaOModifica(NomeServerNodoPadre,
                                           NomeDataBase,
                                           False,
                                           SIDOrganizzazione,
                                           SIDArea,
                                           GUID_NULLO,
                                           My.Resources.Nuovo_sito)
                    If SP.ErroreProcedura = False Then
                        CaricaSiti(NodoPadre, Nothing)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' Buildings add the site SID to the chain. A folder Tag without SIDSito stops on
                ' the late-bound read before any insert.
                Case TipoNodoAlberoStruttura.CartellaBuildings
                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    ' The buildings are loaded before the insert and reloaded after success so the
                    ' new building ends up as LastNode.
                    CaricaBuildings(NodoPadre, Nothing)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDArea = NodoPadre.Tag.SIDArea
                    SIDSito = NodoPadre.Tag.SIDSito
                    SP.SPBuildingCreaOModifica(NomeServerNodoPadre,
                                               NomeDataBase,
                                               False,
                                               SIDOrganizzazione,
                                               SIDArea,
                                               SIDSito,
                                               GUID_NULLO,
                                               My.Resources.Nuovo_building)
                    If SP.ErroreProcedura = False Then
                        CaricaBuildings(NodoPadre, Nothing)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' Floors add SIDBuilding, so the chain read from the Tag is organisation, area,
                ' site and building.
                Case TipoNodoAlberoStruttura.CartellaPiani
                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    Dim SIDBuilding As Guid
                    CaricaPiani(NodoPadre, Nothing)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDArea = NodoPadre.Tag.SIDArea
                    SIDSito = NodoPadre.Tag.SIDSito
                    SIDBuilding = NodoPadre.Tag.SIDBuilding
                    SP.SPPianoCreaOModifica(NomeServerNodoPadre,
                                            NomeDataBase,
                                            False,
                                            SIDOrganizzazione,
                                            SIDArea,
                                            SIDSito,
                                            SIDBuilding,
                                            GUID_NULLO,
                                            My.Resources.Nuovo_piano)
                    If SP.ErroreProcedura = False Then
                        CaricaPiani(NodoPadre, Nothing)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' Rooms add SIDPiano, the deepest level that follows the direct-insert pattern,
                ' with five ancestor SIDs read from the Tag.
                Case TipoNodoAlberoStruttura.CartellaRooms
                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    Dim SIDBuilding As Guid
                    Dim SIDPiano As Guid
                    CaricaRooms(NodoPadre, Nothing)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDArea = NodoPadre.Tag.SIDArea
                    SIDSito = NodoPadre.Tag.SIDSito
                    SIDBuilding = NodoPadre.Tag.SIDBuilding
                    SIDPiano = NodoPadre.Tag.SIDPiano
                    SP.SPRoomCreaOModifica(NomeServerNodoPadre,
                                           NomeDataBase,
                                           False,
                                           SIDOrganizzazione,
                                           SIDArea,
                                           SIDSito,
                                           SIDBuilding,
                                           SIDPiano,
                                           GUID_NULLO,
                                           My.Resources.Nuova_room)
                    If SP.ErroreProcedura = False Then
                        CaricaRooms(NodoPadre, Nothing)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaPostazioni
                    Dim SwAssociaModelloHardware As Boolean = False
                    ' NomeProcedura starts empty and is passed only to the exact-3.0.0 dialog. No
                    ' other path in this Case uses it.
                    Dim NomeProcedura As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    Dim SIDBuilding As Guid
                    Dim SIDPiano As Guid
                    Dim SIDRoom As Guid

                    ' Loader choice by database version: below 3.0.0 uses 250, exactly 3.0.0 uses
                    ' 300, and 3.0.1 to 3.0.3 inclusive uses 301. Everything else, for example
                    ' 3.0.4, 3.1.0 or 3.5.2, uses 350.
                    Select Case VersioneDataBase
                        Case < New Version(3, 0, 0)
                            CaricaPostazioni250(NodoPadre, Nothing)
                        Case New Version(3, 0, 0)
                            CaricaPostazioni300(NodoPadre, Nothing)
                        Case New Version(3, 0, 1) To New Version(3, 0, 3)
                            CaricaPostazioni301(NodoPadre, Nothing)
                        Case Else
                            CaricaPostazioni350(NodoPadre, Nothing)
                    End Select
                    ' The six ancestor SIDs are read after the loader runs. Only the pre-3.0.0
                    ' insert and the 3.0.0 to 3.0.3 dialogs use them. The 350 and 351 forms take
                    ' Me and NodoPadre instead.
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDArea = NodoPadre.Tag.SIDArea
                    SIDSito = NodoPadre.Tag.SIDSito
                    SIDBuilding = NodoPadre.Tag.SIDBuilding
                    SIDPiano = NodoPadre.Tag.SIDPiano
                    SIDRoom = NodoPadre.Tag.SIDRoom

                    ' Creation has finer cuts than loading. Below 3.0.0 the row is inserted
                    ' directly, and 3.0.0 opens FormProprietàPostazione300. Exactly 3.0.1 opens
                    ' FormSchedaPostazione301, and 3.0.2 to 3.0.3 open
                    ' FormSchedaPostazione302. Exactly 3.5.0 opens FormProprietàPostazione350,
                    ' and any other version, such as 3.1.0 or 3.5.1, opens
                    ' FormProprietàPostazione351. The 350 and 351 forms get Me and NodoPadre
                    ' instead of the separate SIDs.
                    Select Case VersioneDataBase
                        Case < New Version(3, 0, 0)
                            ' Pre-3.0.0 databases get a workstation inserted directly with blank
                            ' fields, GUID_POSTAZIONE_PREDEFINITA as its type and DATA_DUMMY as
                            ' its date. It also receives the CustomValues element, which has no
                            ' children. Only this call uses XMLActionsCustomValues. Unlike most
                            ' direct inserts, it does not open the new node for renaming.
                            SP.SPPostazioneCreaOModifica(NomeServerNodoPadre,
                                                         NomeDataBase,
                                                         False,   'SwEliminaDati
                                                         SIDOrganizzazione,
                                                         SIDArea,
                                                         SIDSito,
                                                         SIDBuilding,
                                                         SIDPiano,
                                                         SIDRoom,
                                                         GUID_NULLO,    'SIDPostazione
                                                         False,   'SwPublic
                                                         False,   'Contenitore
                                                         GUID_POSTAZIONE_PREDEFINITA, 'SIDTipoPostazione
                                                         "",  'MatricolaAziendale
                                                         "",    'Prefisso
                                                         My.Resources.Nuova_postazione,
                                                         "",  'Ruolo
                                                         False,   'SwPostazionePredefinita
                                                         "",  'UtenteDominioAssociato
                                                         Nothing, 'ImmagineUtente
                                                         "",
                                                         "",
                                                         "",
                                                         "",
                                                         "",
                                                         "",
                                                         "",
                                                         "",
                                                         "",
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         False,
                                                         False,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         GUID_NULLO,
                                                         "",
                                                         GUID_NULLO,
                                                         "",
                                                         GUID_NULLO,
                                                         "",
                                                         "",  'NotePostazione
                                                         FunzioniRentador.DATA_DUMMY,
                                                         XMLActionsCustomValues)
                            ' The pre-3.0.0 path reloads with CaricaPostazioni250, the same loader
                            ' chosen above for this version range.
                            If SP.ErroreProcedura = False Then
                                CaricaPostazioni250(NodoPadre, Nothing)
                                NodoPadre.Expand()
                            Else
                                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        Case New Version(3, 0, 0)
                            Dim NuovaPostazione As New FormProprietàPostazione300
                            ' A False result leaves the whole handler at once, so the workstation
                            ' list keeps the state loaded at the top of this Case.
                            If NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre,
                                                                 NomeDataBase,
                                                                 ConnectionTimeOut,
                                                                 SIDOrganizzazione,
                                                                 SIDArea,
                                                                 SIDSito,
                                                                 SIDBuilding,
                                                                 SIDPiano,
                                                                 SIDRoom,
                                                                 GUID_NULLO,
                                                                 NomeProcedura) = False Then
                                Exit Sub
                            Else
                                CaricaPostazioni300(NodoPadre, Nothing)
                                NodoPadre.Expand()
                            End If
                        ' FormSchedaPostazione301 also receives NodoPadre as its last argument.
                        ' The 302 form below receives only the SIDs.
                        Case New Version(3, 0, 1)
                            Dim NuovaPostazione As New FormSchedaPostazione301
                            If NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre,
                                                                 NomeDataBase,
                                                                 ConnectionTimeOut,
                                                                 SIDOrganizzazione,
                                                                 SIDArea,
                                                                 SIDSito,
                                                                 SIDBuilding,
                                                                 SIDPiano,
                                                                 SIDRoom,
                                                                 GUID_NULLO,
                                                                 NodoPadre) = False Then
                                Exit Sub
                            Else
                                ' After a successful 3.0.1 dialog the folder reloads with
                                ' CaricaPostazioni301, matching the loader used before the dialog.
                                CaricaPostazioni301(NodoPadre, Nothing)
                                NodoPadre.Expand()
                            End If
                        Case New Version(3, 0, 2) To New Version(3, 0, 3)
                            Dim NuovaPostazione As New FormSchedaPostazione302
                            If NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre,
                                                                 NomeDataBase,
                                                                 ConnectionTimeOut,
                                                                 SIDOrganizzazione,
                                                                 SIDArea,
                                                                 SIDSito,
                                                                 SIDBuilding,
                                                                 SIDPiano,
                                                                 SIDRoom,
                                                                 GUID_NULLO) = False Then
                                Exit Sub
                            Else
                                ' 3.0.2 and 3.0.3 also reload with CaricaPostazioni301, the loader
                                ' used above for the whole 3.0.1 to 3.0.3 range.
                                CaricaPostazioni301(NodoPadre, Nothing)
                                NodoPadre.Expand()
                            End If
                        Case New Version(3, 5, 0)
                            Dim NuovaPostazione As New FormProprietàPostazione350
                            If NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre,
                                                                 NomeDataBase,
                                                                 ConnectionTimeOut,
                                                                 Me,
                                                                 NodoPadre) = False Then
                                Exit Sub
                            Else
                                ' Both the 350 and the 351 dialogs reload with CaricaPostazioni350
                                ' on success. A False return leaves before any reload.
                                CaricaPostazioni350(NodoPadre, Nothing)
                                NodoPadre.Expand()
                            End If
                        Case Else
                            Dim NuovaPostazione As New FormProprietàPostazione351
                            If NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre,
                                                                 NomeDataBase,
                                                                 ConnectionTimeOut,
                                                                 Me,
                                                                 NodoPadre) = False Then
                                Exit Sub
                            Else
                                CaricaPostazioni350(NodoPadre, Nothing)
                                NodoPadre.Expand()
                            End If
                    End Select

                Case TipoNodoAlberoStruttura.CartellaHardware
                    ' This branch sets the control's own Cursor instead of raising
                    ' MostraCursoreClessidra. No path through the inner Select leaves early, so
                    ' the reset after it is reached whenever the Select completes.
                    Me.Cursor = Cursors.WaitCursor
                    ' Below 3.0.0 this opens FormCreaOggettoHardwareMultiplo250, 3.0.0 to 3.0.1
                    ' the 300 form, and 3.0.2 to 3.0.3 the 302 form. Exactly 3.5.0 opens
                    ' FormCreaOggettoHardware350, and any other version, such as 3.1.0 or 3.5.1,
                    ' opens FormCreaOggettoHardware351.
                    Select Case VersioneDataBase
                        Case < New Version(3, 0, 0)
                            Dim NuovaPostazione As New FormCreaHardwareMultiplo250
                            ' The dialog's return value is not read. The hardware folder is
                            ' reloaded and expanded whatever the user did in the dialog.
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            ' CaricaHardware takes no version argument. It is the same reload
                            ' after all five hardware forms.
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        ' This range puts 3.0.0 and 3.0.1 together under the 300 form, whereas the
                        ' workstation Case separates them.
                        Case New Version(3, 0, 0) To New Version(3, 0, 1)
                            Dim NuovaPostazione As New FormCreaHardwareMultiplo300
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        Case New Version(3, 0, 2) To New Version(3, 0, 3)
                            Dim NuovaPostazione As New FormCreaOggettoHardwareMultiplo302
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        Case New Version(3, 5, 0)
                            Dim NuovaPostazione As New FormCreaOggettoHardware350
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        Case Else
                            Dim NuovaPostazione As New FormCreaOggettoHardware351
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                    End Select

                    Me.Cursor = Cursors.Default

                Case TipoNodoAlberoStruttura.CartellaFornitori
                    Dim SIDOrganizzazione As Guid

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Below 3.5.0 the supplier is inserted directly with a default name and empty
                    ' address fields, then renamed in place. From 3.5.0 the properties dialog
                    ' collects the data, and the branch is reloaded without being expanded.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        ' The pre-3.5.0 path loads the folder with CaricaFornitori250 before
                        ' inserting, then loads it again after success so the new supplier is the
                        ' last child.
                        CaricaFornitori250(NodoPadre)
                        ' The slot annotated Attivo receives False, and every address and tax
                        ' field is an empty string until the supplier is edited.
                        SP.SPFornitoreCreaOModifica(NomeServerNodoPadre,
                                                    NomeDataBase,
                                                    False,
                                                    SIDOrganizzazione,
                                                    GUID_NULLO,
                                                    My.Resources.Nuovo_fornitore,
                                                    False, 'Attivo
                                                    "", 'Indirizzo
                                                    "", 'Citta
                                                    "", 'CAP
                                                    "", 'CodiceProvincia
                                                    "", 'DescrizioneProvincia
                                                    "", 'Telefono
                                                    "", 'Fax
                                                    "") 'PartitaIVA
                        If SP.ErroreProcedura = False Then
                            CaricaFornitori250(NodoPadre)
                            NodoPadre.Expand()
                            NodoPadre.LastNode.BeginEdit()
                        Else
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        Dim NuovoFornitore As New FormProprietàFornitore350
                        ' The 350 dialog receives GUID_NULLO as the supplier SID and an empty
                        ' name. A False result leaves without reloading.
                        If NuovoFornitore.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, String.Empty) = False Then
                            Exit Sub
                        End If
                        CaricaFornitori350(NodoPadre, Nothing)
                    End If

                Case TipoNodoAlberoStruttura.CartellaContratti
                    Dim SIDOrganizzazione As Guid
                    Dim SIDFornitore As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Contracts are created under a supplier, so the folder's Tag must hold
                    ' SIDFornitore as well as the organisation.
                    SIDFornitore = NodoPadre.Tag.SIDFornitore
                    ' The 350 contract form is used whatever VersioneDataBase holds.
                    Dim NuovoContratto As New FormProprietàContratto350
                    Dim NomeProcedura As String = String.Empty
                    ' Starts False and is passed to the dialog. Its value after the dialog returns
                    ' is not read in this Case.
                    Dim SwModificaStatoModificato As Boolean = False
                    If NuovoContratto.ShowDialogConDati(NomeServerNodoPadre,
                                                        NomeDataBase,
                                                        ConnectionTimeOut,
                                                        SIDOrganizzazione,
                                                        SIDFornitore,
                                                        GUID_NULLO,
                                                        NomeProcedura,
                                                        SwModificaStatoModificato) = False Then
                        Exit Sub
                    End If
                    ' A True result reloads with CaricaContratti350 and expands the folder. No
                    ' label is opened for editing.
                    CaricaContratti350(NodoPadre, Nothing)
                    NodoPadre.Expand()

                Case TipoNodoAlberoStruttura.CartellaContrattiTipiPriorità
                    Dim SIDOrganizzazione As Guid
                    Dim SIDFornitore As Guid
                    Dim SIDContratto As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDFornitore = NodoPadre.Tag.SIDFornitore
                    SIDContratto = NodoPadre.Tag.SIDContratto
                    Dim NuovoTipoPriorità As New FormProprietàTipoPriorità350
                    Dim NomeProcedura As String = String.Empty
                    ' Priority types go under the organisation, supplier and contract SIDs from
                    ' the Tag, with GUID_NULLO in the new type's own slot.
                    If NuovoTipoPriorità.ShowDialogConDati(NomeServerNodoPadre,
                                                         NomeDataBase,
                                                         ConnectionTimeOut,
                                                         SIDOrganizzazione,
                                                         SIDFornitore,
                                                         SIDContratto,
                                                         GUID_NULLO,
                                                         NomeProcedura) = False Then
                        Exit Sub
                    End If
                    CaricaContrattiTipiPriorità350(NodoPadre)
                    NodoPadre.Expand()

                Case TipoNodoAlberoStruttura.CartellaContrattiTipiCopertura
                    ' Loaded before and after the insert. The coverage is created with
                    ' SwStatoCopertura False under the organisation, supplier and contract from
                    ' the Tag.
                    CaricaContrattiTipiCopertura350(NodoPadre)
                    Dim SIDOrganizzazione As Guid
                    Dim SIDFornitore As Guid
                    Dim SIDContratto As Guid

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDFornitore = NodoPadre.Tag.SIDFornitore
                    SIDContratto = NodoPadre.Tag.SIDContratto
                    SP.SPCoperturaCreaOModifica(NomeServerNodoPadre,
                                                NomeDataBase,
                                                False,    'SwEliminaDati
                                                SIDOrganizzazione,
                                                SIDFornitore,
                                                SIDContratto,
                                                GUID_NULLO,    'SIDCopertura
                                                My.Resources.Nuova_copertura,
                                                False)    'SwStatoCopertura
                    If SP.ErroreProcedura = False Then
                        CaricaContrattiTipiCopertura350(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Case TipoNodoAlberoStruttura.CartellaTipiHardware
                    Dim NuovoTipoHardware As New FormProprietàTipoHardware
                    ' GUID_NULLO is passed as the hardware-type SID for the new type.
                    Dim SIDTipoHardwareAppoggio As Guid
                    Dim SIDOrganizzazione As Guid
                    ' The folder is loaded before the dialog, and again only when the dialog
                    ' returns an index other than IMMAGINE_ICONA_IGNOTO_VIETATO.
                    CaricaTipiHardware(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoHardwareAppoggio = GUID_NULLO
                    ' The result is an image index. The IMMAGINE_ICONA_IGNOTO_VIETATO index leaves
                    ' without reloading, and any other value reloads the hardware types.
                    If NuovoTipoHardware.ShowDialogConDati(NodoPadre.Tag.NomeServer, NodoPadre.Tag.NomeDataBase, ConnectionTimeOut, NodoPadre, SIDOrganizzazione, SIDTipoHardwareAppoggio, String.Empty) = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ICONA_IGNOTO_VIETATO) Then
                        Exit Sub
                    Else
                        CaricaTipiHardware(NodoPadre)
                        NodoPadre.Expand()
                    End If

                Case TipoNodoAlberoStruttura.CartellaProduttoriHardware
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoHardware As Guid
                    ' Manufacturers are grouped by hardware type. The insert uses SIDTipoHardware
                    ' from the folder's Tag alongside the organisation.
                    CaricaProduttoriHardware(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                    SP.SPProduttoreHardwareCreaOModifica(NomeServerNodoPadre,
                                                         NomeDataBase,
                                                         False,
                                                         SIDOrganizzazione,
                                                         SIDTipoHardware,
                                                         GUID_NULLO,
                                                         My.Resources.Nuovo_produttore)
                    ' Success reloads, expands and renames in place. The default Nuovo_produttore
                    ' label becomes the last child.
                    If SP.ErroreProcedura = False Then
                        CaricaProduttoriHardware(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Case TipoNodoAlberoStruttura.CartellaModelliHardware
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoHardware As Guid
                    Dim SIDProduttoreHardware As Guid

                    Dim NomeProcedura As String = String.Empty
                    ' Both strings start empty and are passed only to the 3.0.0-and-later dialog.
                    ' The pre-3.0.0 insert passes its own empty description and reference number.
                    Dim NomeRiferimentoModelloHardware As String = String.Empty
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                    SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                    ' Below 3.0.0 the model is inserted directly and renamed in place. From 3.0.0
                    ' the model dialog is used and CaricaModelliHardware300 reloads the branch, on
                    ' 3.5.0 and later as well.
                    If VersioneDataBase < New Version(3, 0, 0) Then
                        SP.SPModelloHardwareCreaOModifica(NomeServerNodoPadre,
                                                                        NomeDataBase,
                                                                        False,
                                                                        SIDOrganizzazione,
                                                                        SIDTipoHardware,
                                                                        SIDProduttoreHardware,
                                                                        GUID_NULLO,
                                                                        My.Resources.Nuovo_modello,
                                                                        "", 'DescrizioneModelloHardware
                                                                        "") 'NumeroRiferimentoModelloHardware
                        If SP.ErroreProcedura = False Then
                            ' Pre-3.0.0 models reload with CaricaModelliHardware250, which only
                            ' this path uses.
                            CaricaModelliHardware250(NodoPadre)
                            NodoPadre.Expand()
                            NodoPadre.LastNode.BeginEdit()
                        Else
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        Dim NuovoModello As New FormProprietàTipoHardwareModello

                        ' The model dialog receives VersioneDataBase and NodoPadre besides the
                        ' three parent SIDs and GUID_NULLO for the new model.
                        If NuovoModello.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, VersioneDataBase, NodoPadre, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, GUID_NULLO, NomeProcedura, NomeRiferimentoModelloHardware) = False Then
                            Exit Sub
                        End If

                        CaricaModelliHardware300(NodoPadre)
                        NodoPadre.Expand()
                    End If

                Case TipoNodoAlberoStruttura.CartellaAccessoriDiModelliHardware
                    Dim AssociaAccessori As New FormAssociaAccessori
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoHardware As Guid
                    Dim SIDProduttoreHardware As Guid
                    Dim SIDModelloHardware As Guid

                    ' These four SIDs identify the hardware model whose accessories are listed.
                    ' The master-systems and documents folders below read the same four members.
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                    SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                    SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware
                    ' FormAssociaAccessori serves both directions, and the TipoAssociazione
                    ' constant picks which one. The next Case passes ASSOCIA_MASTER_A_ACCESSORIO
                    ' and reloads the master systems instead of the accessories.
                    If AssociaAccessori.ShowDialogConDati(TipoAssociazione.ASSOCIA_ACCESSORIO_A_MASTER, NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = False Then
                        Exit Sub
                    Else
                        ' Only a True result reloads the accessory list under this model.
                        CaricaAccessoriDiModelloHardware(NodoPadre)
                        NodoPadre.Expand()
                    End If

                Case TipoNodoAlberoStruttura.CartellaSistemiMasterACuiQuestoModeloÈAccessorio
                    Dim AssociaAccessori As New FormAssociaAccessori
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoHardware As Guid
                    Dim SIDProduttoreHardware As Guid
                    Dim SIDModelloHardware As Guid

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                    SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                    SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware
                    If AssociaAccessori.ShowDialogConDati(TipoAssociazione.ASSOCIA_MASTER_A_ACCESSORIO, NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = False Then
                        Exit Sub
                    Else
                        CaricaSistemiMasterDiModelloHardware(NodoPadre)
                        NodoPadre.Expand()
                    End If
                Case TipoNodoAlberoStruttura.CartellaDocumentiModelloHardware
                    Dim NuovoDocumento As New FormProprietàDocumento
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoHardware As Guid
                    Dim SIDProduttoreHardware As Guid
                    Dim SIDModelloHardware As Guid

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                    SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                    SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware

                    ' FormProprietàDocumento has a model-document entry point, used here, and an
                    ' enterprise-service one, used by CartellaDocumentiServizioEnterprise. Both
                    ' get GUID_NULLO and an empty string for the new document.
                    If NuovoDocumento.ShowDialogConDatiModelloHardware(NomeServerNodoPadre,
                                                                       NomeDataBase,
                                                                       ConnectionTimeOut,
                                                                       SIDOrganizzazione,
                                                                       SIDTipoHardware,
                                                                       SIDProduttoreHardware,
                                                                       SIDModelloHardware,
                                                                       GUID_NULLO,
                                                                       String.Empty) = False Then
                        Exit Sub
                    End If
                    CaricaDocumentiModelloHardware(NodoPadre)
                    NodoPadre.Expand()

                Case TipoNodoAlberoStruttura.CartellaGruppiDiServiziEnterprise
                    Dim SIDOrganizzazione As Guid
                    ' Loaded before and after the insert. Only the organisation SID is needed at
                    ' this level.
                    CaricaGruppiDiServiziEnterprise(NodoPadre, Nothing)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPServiziEnterpriseGruppoDiServiziCreaOModifica(NomeServerNodoPadre,
                                                                       NomeDataBase,
                                                                       False,
                                                                       SIDOrganizzazione,
                                                                       GUID_NULLO,
                                                                       My.Resources.Nuovo_gruppo_di_servizi_enterprise)
                    If SP.ErroreProcedura = False Then
                        CaricaGruppiDiServiziEnterprise(NodoPadre, Nothing)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Case TipoNodoAlberoStruttura.RamoGruppoDiServiziEnterprise
                    Dim NomeProcedura As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoServizi As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' The Tag member is SIDGruppoDiServizi. The deeper enterprise-service Cases
                    ' read the same member into their SIDGruppoServizi locals.
                    SIDGruppoServizi = NodoPadre.Tag.SIDGruppoDiServizi
                    ' Below 3.5.0, FormProprietàServizioEnterprise302 reports success as True.
                    ' From 3.5.0, FormProprietàServizioEnterprise350 returns an image index, and
                    ' the IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO index means no reload.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        Dim NuovoServizioEnterprise = New FormProprietàServizioEnterprise302
                        ' The 302 form also receives VersioneDataBase and
                        ' FormatoDataLunga_internal, which the 350 form below does not take.
                        If NuovoServizioEnterprise.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, SIDGruppoServizi, GUID_NULLO, NomeProcedura, FormatoDataLunga_internal) = False Then
                            Exit Sub
                        Else
                            CaricaServiziEnterprise302(NodoPadre)
                            NodoPadre.Expand()
                        End If

                    Else
                        Dim NuovoServizioEnterprise = New FormProprietàServizioEnterprise350
                        If NuovoServizioEnterprise.ShowDialogConDati(NomeServerNodoPadre,
                                                                     NomeDataBase,
                                                                     ConnectionTimeOut,
                                                                     SIDOrganizzazione,
                                                                     SIDGruppoServizi,
                                                                     GUID_NULLO,
                                                                     String.Empty) = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO) Then
                            Exit Sub
                        Else
                            ' The 350 reload passes Nothing as its second argument, like the other
                            ' 350 loaders in this handler.
                            CaricaServiziEnterprise350(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaDocumentiServizioEnterprise
                    Dim NuovoDocumento As New FormProprietàDocumento
                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoServizi As Guid
                    Dim SIDServizioEnterprise As Guid

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDGruppoServizi = NodoPadre.Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise

                    ' Success here is a plain True, unlike the image-index test of the
                    ' enterprise-service form.
                    If NuovoDocumento.ShowDialogConDatiServizioEnterpriseDocumenti(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDGruppoServizi, SIDServizioEnterprise, GUID_NULLO, String.Empty) = False Then
                        Exit Sub
                    Else
                        CaricaDocumentiServizioEnterprise(NodoPadre)
                        NodoPadre.Expand()
                    End If
                Case TipoNodoAlberoStruttura.CartellaGruppiDiOggetti
                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoServizi As Guid
                    Dim SIDServizioEnterprise As Guid

                    ' Object groups sit under an enterprise service, so the Tag must carry the
                    ' organisation, service-group and service SIDs.
                    CaricaGruppiDiOggetti(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDGruppoServizi = NodoPadre.Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                    SP.SPServiziEnterpriseGruppoDiOggettiCreaOModifica(NomeServerNodoPadre,
                                                                       NomeDataBase,
                                                                       False,
                                                                       SIDOrganizzazione,
                                                                       SIDGruppoServizi,
                                                                       SIDServizioEnterprise,
                                                                       GUID_NULLO,
                                                                       My.Resources.Nuovo_gruppo_di_oggetti)
                    If SP.ErroreProcedura = False Then
                        CaricaGruppiDiOggetti(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaOggettiHardware
                    ' The selection form is opened in CERCA_POSTAZIONE mode, so the object added
                    ' to the group is a workstation SID.
                    Dim OggettoHardwareDaAggiungere As New FormSelezionaOggettiPostazioniEServizi
                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoServizi As Guid
                    Dim SIDGruppoOggetti As Guid
                    Dim SIDServizioEnterprise As Guid
                    Dim SIDPostazione As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDGruppoServizi = NodoPadre.Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                    SIDGruppoOggetti = NodoPadre.Tag.SIDGruppoDiOggetti

                    ' The form returns the chosen SID directly. It also receives the tree's
                    ' hardware sort preference, the remote-control array, the four date formats
                    ' and a prompt text.
                    SIDPostazione = OggettoHardwareDaAggiungere.ShowDialogConDati(TipoRicerca.CERCA_POSTAZIONE,
                                                                                  NomeServerNodoPadre,
                                                                                  NomeDataBase,
                                                                                  ConnectionTimeOut,
                                                                                  SIDOrganizzazione,
                                                                                  SwOrdinaHardwarePerTipoProduttoreModello,
                                                                                  ArrayControlliRemoti_internal,
                                                                                  FormatoDataOraLunga_internal,
                                                                                  FormatoDataOraBreve_internal,
                                                                                  FormatoDataLunga_internal,
                                                                                  FormatoDataBreve_internal,
                                                                                  My.Resources.Selezionare_una_postazione)

                    If SIDPostazione = GUID_NULLO Then 'Se clicca su Annulla torno fuori
                        Exit Sub
                    Else
                        ' The chosen workstation is added to the object group identified by the
                        ' organisation, service group, service and object-group SIDs from the Tag.
                        SP.SPServiziEnterpriseOggettoHardwareAggiungi(NomeServerNodoPadre,
                                                                      NomeDataBase,
                                                                      SIDOrganizzazione,
                                                                      SIDGruppoServizi,
                                                                      SIDServizioEnterprise,
                                                                      SIDGruppoOggetti,
                                                                      SIDPostazione)
                        If SP.ErroreProcedura = False Then
                            ' CaricaHardwareDentroGruppiDiOggetti rebuilds this folder so the
                            ' added workstation appears. No label is opened for editing.
                            CaricaHardwareDentroGruppiDiOggetti(NodoPadre)
                            NodoPadre.Expand()
                        Else
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaRuoliTecnici
                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoServizi As Guid
                    Dim SIDServizioEnterprise As Guid

                    ' Technician roles are loaded before the insert and again after it so the new
                    ' role is LastNode.
                    CaricaRuoliTecnici(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDGruppoServizi = NodoPadre.Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                    ' This call takes no delete flag, so the organisation SID follows the database
                    ' name directly.
                    SP.SPServiziEnterpriseRuoloTecnicoCreaOModifica(NomeServerNodoPadre,
                                                                    NomeDataBase,
                                                                    SIDOrganizzazione,
                                                                    SIDGruppoServizi,
                                                                    SIDServizioEnterprise,
                                                                    GUID_NULLO,
                                                                    My.Resources.Nuovo_ruolo_tecnico)
                    If SP.ErroreProcedura = False Then
                        CaricaRuoliTecnici(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.RamoRuoloTecnico
                    Dim PostazioneDaAggiungere As New FormSelezionaOggettiPostazioniEServizi
                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoServizi As Guid
                    Dim SIDServizioEnterprise As Guid
                    Dim SIDRuoloTecnico As Guid
                    Dim SIDPostazione As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDGruppoServizi = NodoPadre.Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                    ' The workstation is attached to the role identified by all four SIDs from the
                    ' Tag.
                    SIDRuoloTecnico = NodoPadre.Tag.SIDRuoloTecnico

                    'Le prossime due istruzioni non sono riutilizzabili e associabili senza rischi perchè se l'utente clicca su Annulla il SIDPostazione è lo stesso di prima e quindi aggiungendo un nuovo ogetto al RuoloTecnico andrebbe in errore
                    SIDPostazione = PostazioneDaAggiungere.ShowDialogConDati(TipoRicerca.CERCA_POSTAZIONE,
                                                                             NomeServerNodoPadre,
                                                                             NomeDataBase,
                                                                             ConnectionTimeOut,
                                                                             SIDOrganizzazione,
                                                                             SwOrdinaHardwarePerTipoProduttoreModello,
                                                                             ArrayControlliRemoti_internal,
                                                                             FormatoDataOraLunga_internal,
                                                                             FormatoDataOraBreve_internal,
                                                                             FormatoDataLunga_internal,
                                                                             FormatoDataBreve_internal,
                                                                             My.Resources.Selezionare_una_postazione)

                    If SIDPostazione = GUID_NULLO Then 'Se clicca su Annulla torno fuori
                        Exit Sub
                    Else
                        ' This call takes a Boolean False after the database name. The
                        ' object-group call above takes none.
                        SP.SPServiziEnterprisePostazioneAggiungi(NomeServerNodoPadre,
                                                                 NomeDataBase,
                                                                 False,
                                                                 SIDOrganizzazione,
                                                                 SIDGruppoServizi,
                                                                 SIDServizioEnterprise,
                                                                 SIDRuoloTecnico,
                                                                 SIDPostazione)
                        If SP.ErroreProcedura = False Then
                            CaricaPostazioniDentroRuoliTecnici(NodoPadre)
                            NodoPadre.Expand()
                        Else
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiFlag1ServizioEnterprise
                    Dim SIDOrganizzazione As Guid
                    ' The nine flag folders share one pattern: three each for enterprise services,
                    ' hardware and workstations, plus the three plain flag folders further down.
                    ' Each loads, inserts Nuovo_flag with state False under the organisation,
                    ' reloads and renames in place. Only the SP method differs, and it must match
                    ' the folder kind.
                    CaricaTipiFlag1ServizioEnterprise(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag1ServizioEnterpriseCreaOModifica(NomeServerNodoPadre,
                                                              NomeDataBase,
                                                              False,
                                                              SIDOrganizzazione,
                                                              GUID_NULLO,
                                                              My.Resources.Nuovo_flag,
                                                              False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag1ServizioEnterprise(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' Second enterprise-service flag folder. The flow is the same as the first, with
                ' SPFlag2ServizioEnterpriseCreaOModifica and its own loader.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag2ServizioEnterprise
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag2ServizioEnterprise(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag2ServizioEnterpriseCreaOModifica(NomeServerNodoPadre,
                                                              NomeDataBase,
                                                              False,
                                                              SIDOrganizzazione,
                                                              GUID_NULLO,
                                                              My.Resources.Nuovo_flag,
                                                              False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag2ServizioEnterprise(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' Third enterprise-service flag folder. The same flow runs with the Flag3
                ' procedure and loader.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag3ServizioEnterprise
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag3ServizioEnterprise(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag3ServizioEnterpriseCreaOModifica(NomeServerNodoPadre,
                                                              NomeDataBase,
                                                              False,
                                                              SIDOrganizzazione,
                                                              GUID_NULLO,
                                                              My.Resources.Nuovo_flag,
                                                              False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag3ServizioEnterprise(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' First hardware flag folder. The insert is SPFlag1HardwareCreaOModifica, and its
                ' loader runs before and after.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag1Hardware
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag1Hardware(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag1HardwareCreaOModifica(NomeServerNodoPadre,
                                                    NomeDataBase,
                                                    False,
                                                    SIDOrganizzazione,
                                                    GUID_NULLO,
                                                    My.Resources.Nuovo_flag,
                                                    False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag1Hardware(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' Second hardware flag folder. The flow matches the first, with the Flag2 hardware
                ' procedure.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag2Hardware
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag2Hardware(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag2HardwareCreaOModifica(NomeServerNodoPadre,
                                                    NomeDataBase,
                                                    False,
                                                    SIDOrganizzazione,
                                                    GUID_NULLO,
                                                    My.Resources.Nuovo_flag,
                                                    False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag2Hardware(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' Third hardware flag folder. The flow matches the first, with the Flag3 hardware
                ' procedure.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag3Hardware
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag3Hardware(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag3HardwareCreaOModifica(NomeServerNodoPadre,
                                                    NomeDataBase,
                                                    False,
                                                    SIDOrganizzazione,
                                                    GUID_NULLO,
                                                    My.Resources.Nuovo_flag,
                                                    False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag3Hardware(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' First workstation flag folder. The insert is SPFlag1PostazioneCreaOModifica, and
                ' its loader runs before and after.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag1Postazione
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag1Postazione(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag1PostazioneCreaOModifica(NomeServerNodoPadre,
                                                      NomeDataBase,
                                                      False,
                                                      SIDOrganizzazione,
                                                      GUID_NULLO,
                                                      My.Resources.Nuovo_flag,
                                                      False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag1Postazione(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' Second workstation flag folder. The flow matches the first, with the Flag2
                ' workstation procedure.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag2Postazione
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag2Postazione(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag2PostazioneCreaOModifica(NomeServerNodoPadre,
                                                      NomeDataBase,
                                                      False,
                                                      SIDOrganizzazione,
                                                      GUID_NULLO,
                                                      My.Resources.Nuovo_flag,
                                                      False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag2Postazione(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                ' Third workstation flag folder. The flow matches the first, with the Flag3
                ' workstation procedure.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag3Postazione
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag3Postazione(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag3PostazioneCreaOModifica(NomeServerNodoPadre,
                                                      NomeDataBase,
                                                      False,
                                                      SIDOrganizzazione,
                                                      GUID_NULLO,
                                                      My.Resources.Nuovo_flag,
                                                      False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag3Postazione(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Case TipoNodoAlberoStruttura.CartellaCentriCosto
                    Dim SIDOrganizzazione As Guid
                    CaricaCentriCosto(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Below 3.5.0 the older cost procedure runs, which takes neither delete flag
                    ' nor state. From 3.5.0 SPCentroCostoCreaOModifica runs. Either way the shared
                    ' ErroreProcedura check follows, and the second and third cost levels split
                    ' the same way.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        SP.SPCostoCreaOModifica(NomeServerNodoPadre,
                                                NomeDataBase,
                                                SIDOrganizzazione,
                                                GUID_NULLO,
                                                My.Resources.Nuovo_centro_di_costo_di_primo_livello)

                    Else
                        SP.SPCentroCostoCreaOModifica(NomeServerNodoPadre,
                                                      NomeDataBase,
                                                      False,
                                                      SIDOrganizzazione,
                                                      GUID_NULLO,
                                                      My.Resources.Nuovo_centro_di_costo_di_primo_livello,
                                                      False)  'Stato
                    End If
                    ' One check after the If covers whichever procedure ran, since both are called
                    ' on the same SP instance and leave their result in ErroreProcedura.
                    If SP.ErroreProcedura = False Then
                        CaricaCentriCosto(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Case TipoNodoAlberoStruttura.CartellaCentriSubCosto
                    Dim SIDOrganizzazione As Guid
                    Dim SIDCentroCosto As Guid
                    CaricaCentriSubCosto(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Second-level cost centres are created under the first-level centre whose SID
                    ' the folder's Tag carries.
                    SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        SP.SPSubCostoCreaOModifica(NomeServerNodoPadre,
                                                   NomeDataBase,
                                                   SIDOrganizzazione,
                                                   SIDCentroCosto,
                                                   GUID_NULLO,
                                                   My.Resources.Nuovo_centro_di_costo_di_secondo_livello)

                    Else
                        SP.SPCentroSubCostoCreaOModifica(NomeServerNodoPadre,
                                                         NomeDataBase,
                                                         False,
                                                         SIDOrganizzazione,
                                                         SIDCentroCosto,
                                                         GUID_NULLO,
                                                         My.Resources.Nuovo_centro_di_costo_di_secondo_livello,
                                                         False) 'Stato
                    End If
                    If SP.ErroreProcedura = False Then
                        CaricaCentriSubCosto(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Case TipoNodoAlberoStruttura.CartellaCentriSubSubCosto
                    Dim SIDOrganizzazione As Guid
                    Dim SIDCentroCosto As Guid
                    Dim SIDCentroSubCosto As Guid

                    CaricaCentriSubSubCosto(NodoPadre)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDCentroCosto = NodoPadre.Tag.SIDCentroCosto
                    ' The third level adds SIDCentroSubCosto, so the Tag chain is organisation,
                    ' first-level centre and second-level centre.
                    SIDCentroSubCosto = NodoPadre.Tag.SIDCentroSubCosto

                    If VersioneDataBase < New Version(3, 5, 0) Then
                        SP.SPSubSubCostoCreaOModifica(NomeServerNodoPadre,
                                                      NomeDataBase,
                                                      SIDOrganizzazione,
                                                      SIDCentroCosto,
                                                      SIDCentroSubCosto,
                                                      GUID_NULLO,
                                                      My.Resources.Nuovo_centro_di_costo_di_terzo_livello)

                    Else
                        ' The final False is the state argument. It is unannotated here but
                        ' labelled Stato in the first two cost levels.
                        SP.SPCentroSubSubCostoCreaOModifica(NomeServerNodoPadre,
                                                                NomeDataBase,
                                                                False,
                                                                SIDOrganizzazione,
                                                                SIDCentroCosto,
                                                                SIDCentroSubCosto,
                                                                GUID_NULLO,
                                                                My.Resources.Nuovo_centro_di_costo_di_terzo_livello,
                                                                False)
                    End If
                    If SP.ErroreProcedura = False Then
                        CaricaCentriSubSubCosto(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Case TipoNodoAlberoStruttura.CartellaTipiChiamata
                    Dim NuovoTipoChiamata As New FormProprietàTipoChiamata
                    Dim DescrizioneTipoChiamata As String = String.Empty
                    Dim SIDTipoTicket As Guid
                    ' SIDTipoTicketAppoggio is GUID_NULLO, passed as the ticket-type SID for the
                    ' new type.
                    Dim SIDTipoTicketAppoggio As Guid
                    CaricaTipiDiTicket(NodoPadre)
                    ' SIDTipoTicket is filled with the organisation SID from the Tag, and that is
                    ' the value the dialog receives in that slot.
                    SIDTipoTicket = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoTicketAppoggio = GUID_NULLO
                    ' The result is an image index. The IMMAGINE_TIPO_CHIAMATA_VIETATO index
                    ' leaves without reloading, and any other value reloads the ticket types.
                    If NuovoTipoChiamata.ShowDialogConDati(NodoPadre.Tag.NomeServer,
                                                         NodoPadre.Tag.NomeDataBase,
                                                         ConnectionTimeOut,
                                                         SIDTipoTicket,
                                                         SIDTipoTicketAppoggio,
                                                         NodoPadre,
                                                         DescrizioneTipoChiamata) = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_CHIAMATA_VIETATO) Then Exit Sub
                    ' Reached only when the dialog returned an index other than
                    ' IMMAGINE_TIPO_CHIAMATA_VIETATO, so the folder is reloaded and expanded.
                    CaricaTipiDiTicket(NodoPadre)
                    NodoPadre.Expand()

                Case TipoNodoAlberoStruttura.CartellaTipiWorkFlow1
                    Dim NuovoTipoWorkFlow As New FormProprietàTipoPianoOperativo
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoPianoOperativo1 As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

                    ' The three workflow levels use the same form with Crea_Modifica,
                    ' Crea_Modifica_Livello2 or Crea_Modifica_Livello3. Parent SIDs are filled in
                    ' up to the level being created, and the remaining slots get GUID_NULLO.
                    If NuovoTipoWorkFlow.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_1,
                                                NomeServerNodoPadre,
                                                NomeDataBase,
                                                ConnectionTimeOut,
                                                SIDOrganizzazione,
                                                GUID_NULLO,
                                                GUID_NULLO,
                                                GUID_NULLO,
                                                String.Empty,
                                                FormatoDataOraLunga_internal,
                                                SwEliminaDati,
                                                DescrizioneTipoPianoOperativo1) = True Then
                        ' The first-level reload is not followed by Expand. The second and third
                        ' levels also reload without expanding.
                        CaricaTipiPianoOperativo1_350(NodoPadre)
                    Else
                        ' SwEliminaDati and the description start as False and empty. The error
                        ' box therefore appears only when the dialog returns False and has set
                        ' SwEliminaDati through its argument. A plain cancel shows nothing.
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoPianoOperativo1, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                Case TipoNodoAlberoStruttura.CartellaTipiWorkFlow2
                    Dim NuovoTipoWorkFlow As New FormProprietàTipoPianoOperativo
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoPianoOperativo1 As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoPianoOperativo1 As Guid

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Level 2 needs SIDTipoPianoOperativo1 from the Tag. Level 3 also needs
                    ' SIDTipoPianoOperativo2.
                    SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1

                    If NuovoTipoWorkFlow.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_2,
                                                NomeServerNodoPadre,
                                                NomeDataBase,
                                                ConnectionTimeOut,
                                                SIDOrganizzazione,
                                                SIDTipoPianoOperativo1,
                                                GUID_NULLO,
                                                GUID_NULLO,
                                                String.Empty,
                                                FormatoDataOraLunga_internal,
                                                SwEliminaDati,
                                                DescrizioneTipoPianoOperativo1) = True Then
                        CaricaTipiPianoOperativo2_350(NodoPadre)
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoPianoOperativo1, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                Case TipoNodoAlberoStruttura.CartellaTipiWorkFlow3
                    Dim NuovoTipoWorkFlow As New FormProprietàTipoPianoOperativo
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoPianoOperativo1 As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoPianoOperativo1 As Guid
                    Dim SIDTipoPianoOperativo2 As Guid

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                    SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2

                    If NuovoTipoWorkFlow.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_3,
                                                NomeServerNodoPadre,
                                                NomeDataBase,
                                                ConnectionTimeOut,
                                                SIDOrganizzazione,
                                                SIDTipoPianoOperativo1,
                                                SIDTipoPianoOperativo2,
                                                GUID_NULLO,
                                                String.Empty,
                                                FormatoDataOraLunga_internal,
                                                SwEliminaDati,
                                                DescrizioneTipoPianoOperativo1) = True Then
                        CaricaTipiPianoOperativo3_350(NodoPadre)
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoPianoOperativo1, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                Case TipoNodoAlberoStruttura.CartellaTipiPianiOperativiVersioni
                    Dim TipoWorkFlowVersione As New FormProprietàBozzaOVersioneTipoPianoOperativo
                    Dim SIDTipoPianoOperativo1 As Guid
                    Dim SIDTipoPianoOperativo2 As Guid
                    Dim SIDTipoPianoOperativo3 As Guid
                    Dim SIDOrganizzazione As Guid
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoWorkFlowVersione As String = String.Empty
                    Dim VersioneTipoWorkFlowVersione As Version = New Version(0, 0, 0)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                    SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
                    SIDTipoPianoOperativo3 = NodoPadre.Tag.SIDTipoPianoOperativo3
                    ' The new item's version starts from the Tag's Versione, and the dialog may
                    ' change it before the test below.
                    VersioneTipoWorkFlowVersione = NodoPadre.Tag.Versione
                    ' The versions and drafts folders open the same form with CREA_LIVELLO_1 and
                    ' the Nuova_bozza_di_Piano_Operativo text. Only the starting version and the
                    ' reload test differ.
                    If TipoWorkFlowVersione.ShowDialogConDati(NodoPadre,
                                                    LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_1,
                                                    NomeServerNodoPadre,
                                                    NomeDataBase,
                                                    ConnectionTimeOut,
                                                    SIDOrganizzazione,
                                                    SIDTipoPianoOperativo1,
                                                    SIDTipoPianoOperativo2,
                                                    SIDTipoPianoOperativo3,
                                                    VersioneTipoWorkFlowVersione,
                                                    My.Resources.Nuova_bozza_di_Piano_Operativo,
                                                    FormatoDataOraLunga_internal,
                                                    SwEliminaDati,
                                                    DescrizioneTipoWorkFlowVersione) = True Then
                        ' After the dialog a version of 0.0.0 is treated as a draft and anything
                        ' else as a version. This folder is reloaded only for a non-zero result,
                        ' and the drafts Case below applies the opposite test.
                        If VersioneTipoWorkFlowVersione <> New Version(0, 0, 0) Then
                            ' For example, a result of 1.0.0 reloads the versions folder, while a
                            ' result still at 0.0.0 leaves it unchanged.
                            CaricaTipiPianoOperativoVersioni350(NodoPadre)
                        End If
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoWorkFlowVersione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                Case TipoNodoAlberoStruttura.CartellaTipiPianiOperativiBozze
                    Dim TipoWorkFlowVersione As New FormProprietàBozzaOVersioneTipoPianoOperativo
                    Dim SIDTipoPianoOperativo1 As Guid
                    Dim SIDTipoPianoOperativo2 As Guid
                    Dim SIDTipoPianoOperativo3 As Guid
                    Dim SIDOrganizzazione As Guid

                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoWorkFlowVersione As String = String.Empty
                    ' Drafts start at 0.0.0 here and do not read a version from the Tag.
                    Dim VersioneTipoWorkFlowBozza As Version = New Version(0, 0, 0)

                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
                    SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
                    SIDTipoPianoOperativo3 = NodoPadre.Tag.SIDTipoPianoOperativo3

                    If TipoWorkFlowVersione.ShowDialogConDati(NodoPadre,
                                                    LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_1,
                                                    NomeServerNodoPadre,
                                                    NomeDataBase,
                                                    ConnectionTimeOut,
                                                    SIDOrganizzazione,
                                                    SIDTipoPianoOperativo1,
                                                    SIDTipoPianoOperativo2,
                                                    SIDTipoPianoOperativo3,
                                                    VersioneTipoWorkFlowBozza,
                                                    My.Resources.Nuova_bozza_di_Piano_Operativo,
                                                    FormatoDataOraLunga_internal,
                                                    SwEliminaDati,
                                                    DescrizioneTipoWorkFlowVersione) = True Then
                        ' Reloaded only while the result is still 0.0.0, the same draft marker the
                        ' versions Case tests against.
                        If VersioneTipoWorkFlowBozza = New Version(0, 0, 0) Then
                            ' If the dialog turns the draft into, say, 1.0.0, the drafts folder is
                            ' not reloaded here.
                            CaricaTipiPianoOperativoBozze350(NodoPadre)
                        End If
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoWorkFlowVersione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaContrattiTipiImporti
                    Dim SIDOrganizzazione As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

                    ' Only versions below 3.0.4 are handled here: below 3.0.0, exactly 3.0.0,
                    ' exactly 3.0.1, or 3.0.2 to 3.0.3. Any later version, such as 3.5.0, matches
                    ' no Case and the command does nothing. All four paths show the success box
                    ' first and then reload with CaricaContratti250.
                    Select Case VersioneDataBase
                        Case < New Version(3, 0, 0)
                            Dim NuovoTipoContratto = New FormProprietàContratto250
                            Dim DescrizioneTipoContratto As String = String.Empty
                            ' Each contract form returns a Boolean. False leaves before the
                            ' success box, so no confirmation appears on cancel.
                            If NuovoTipoContratto.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, DescrizioneTipoContratto) = False Then
                                Exit Sub
                            End If
                            MsgBox(My.Resources.Oggetto_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            ' All four version paths reload with CaricaContratti250, whichever
                            ' form created the contract.
                            CaricaContratti250(NodoPadre)
                            NodoPadre.Expand()
                        Case New Version(3, 0, 0)
                            Dim NuovoTipoContratto = New FormProprietàContratto300
                            Dim DescrizioneTipoContratto As String = String.Empty
                            If NuovoTipoContratto.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, DescrizioneTipoContratto) = False Then
                                Exit Sub
                            End If
                            MsgBox(My.Resources.Oggetto_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            CaricaContratti250(NodoPadre)
                            NodoPadre.Expand()
                        Case New Version(3, 0, 1)
                            Dim NuovoTipoContratto = New FormProprietàContratto301
                            Dim DescrizioneTipoContratto As String = String.Empty
                            If NuovoTipoContratto.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, DescrizioneTipoContratto) = False Then
                                Exit Sub
                            End If
                            MsgBox(My.Resources.Oggetto_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            CaricaContratti250(NodoPadre)
                            NodoPadre.Expand()
                        Case New Version(3, 0, 2) To New Version(3, 0, 3)
                            Dim NuovoTipoContratto = New FormProprietàContratto302
                            Dim DescrizioneTipoContratto As String = String.Empty
                            If NuovoTipoContratto.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, DescrizioneTipoContratto) = False Then
                                Exit Sub
                            End If
                            MsgBox(My.Resources.Oggetto_creato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            CaricaContratti250(NodoPadre)
                            NodoPadre.Expand()
                    End Select

                Case TipoNodoAlberoStruttura.CartellaContrattiTipiSubImporti
                    Dim SIDOrganizzazione As Guid
                    Dim SIDContratto As Guid

                    Dim DescrizioneContrattoTipoPriorità250 As String
                    DescrizioneContrattoTipoPriorità250 = String.Empty
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDContratto = NodoPadre.Tag.SIDContratto
                    ' Acts only below 3.5.0. At 3.5.0 and above this folder kind does nothing.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        Dim NuovoTipoPriorità As New FormProprietàTipoPriorità250
                        ' The 250 priority form receives the organisation and contract SIDs but no
                        ' supplier, plus an empty description.
                        If NuovoTipoPriorità.ShowDialogConDati(NomeServerNodoPadre,
                                                             NomeDataBase,
                                                             ConnectionTimeOut,
                                                             SIDOrganizzazione,
                                                             SIDContratto,
                                                             GUID_NULLO,
                                                             DescrizioneContrattoTipoPriorità250) = False Then
                            Exit Sub
                        End If
                        CaricaContrattiTipiPriorità250(NodoPadre)
                        NodoPadre.Expand()
                    End If

                Case TipoNodoAlberoStruttura.CartellaContrattiTipiSubSubImporti
                    Dim SIDOrganizzazione As Guid
                    Dim SIDContratto As Guid

                    ' Loaded with the 250 coverage loader before and after the insert. The
                    ' CartellaContrattiTipiCopertura Case uses the 350 one.
                    CaricaContrattiTipiCopertura250(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDContratto = NodoPadre.Tag.SIDContratto
                    ' The supplier slot gets GUID_NULLO here, while the 350 coverage Case passes
                    ' SIDFornitore from its Tag. The rest of the call matches.
                    SP.SPCoperturaCreaOModifica(NomeServerNodoPadre,
                                            NomeDataBase,
                                            False,    'SwEliminaDati
                                            SIDOrganizzazione,
                                            GUID_NULLO,
                                            SIDContratto,
                                            GUID_NULLO,
                                            My.Resources.Nuova_copertura,
                                            False)    'SwStatoCopertura
                    If SP.ErroreProcedura = False Then
                        CaricaContrattiTipiCopertura250(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaGruppiSupporto
                    ' There are three paths. Up to and including 3.0.0 the group is inserted
                    ' directly and renamed in place. From 3.0.1 up to but not including 3.5.0,
                    ' FormProprietàGruppoSupporto301 is used. From 3.5.0 the first support-group
                    ' level is created through FormProprietàTipoGruppoSupporto350. For example,
                    ' 3.0.0 inserts directly and 3.0.3 opens the 301 form.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        ' Below 3.5.0 the folder is loaded with CaricaGruppiSupporto250 before
                        ' either sub-path. SIDOrganizzazione is read after that load.
                        CaricaGruppiSupporto250(NodoPadre)
                        Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
                        If VersioneDataBase <= New Version(3, 0, 0) Then
                            SP.SPGruppoSupportoCreaOModifica(NomeServerNodoPadre,
                                             NomeDataBase,
                                             False,
                                             SIDOrganizzazione,
                                             GUID_NULLO,
                                             GUID_NULLO,
                                             GUID_NULLO,
                                             My.Resources.Nuovo_gruppo_di_supporto,
                                             False,
                                             "",
                                             "",
                                             "")
                            If SP.ErroreProcedura = False Then
                                CaricaGruppiSupporto250(NodoPadre)
                                NodoPadre.Expand()
                                NodoPadre.LastNode.BeginEdit()
                            Else
                                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        Else
                            Dim NuovoGruppoSupporto As New FormProprietàGruppoSupporto301
                            ' The 301 dialog receives VersioneDataBase, so the same form serves
                            ' every version from 3.0.1 up to but not including 3.5.0.
                            If NuovoGruppoSupporto.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, VersioneDataBase, SIDOrganizzazione, GUID_NULLO, String.Empty) = False Then
                                Exit Sub
                            Else
                                CaricaGruppiSupporto250(NodoPadre)
                                NodoPadre.Expand()
                                ' The new last child is selected rather than put into label
                                ' editing.
                                Albero.SelectedNode = NodoPadre.LastNode
                            End If
                        End If
                    Else
                        Dim NuovoTipoGruppoDiSupporto1 As New FormProprietàTipoGruppoSupporto350
                        Dim SIDOrganizzazione As Guid
                        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                        ' ShowDialogConDatiTipoGruppoSupporto1 and
                        ' ShowDialogConDatiTipoGruppoSupporto2 are two entry points of
                        ' FormProprietàTipoGruppoSupporto350, one per type level. The third level
                        ' uses FormProprietàGruppoSupporto350.
                        If NuovoTipoGruppoDiSupporto1.ShowDialogConDatiTipoGruppoSupporto1(NomeServerNodoPadre,
                                                                                           NomeDataBase,
                                                                                           ConnectionTimeOut,
                                                                                           SIDOrganizzazione,
                                                                                           GUID_NULLO,
                                                                                           String.Empty) = False Then
                            Exit Sub
                        End If
                        CaricaTipiGruppoSupporto1_350(NodoPadre)
                        NodoPadre.Expand()
                        ' Making LastNode the selection means the next context-menu command, which
                        ' reads Albero.SelectedNode, acts on the new item.
                        Albero.SelectedNode = NodoPadre.LastNode
                    End If
                ' Second level of support-group types, created under the SIDTipoGruppoSupporto1
                ' from the Tag.
                Case TipoNodoAlberoStruttura.RamoTipoGruppoSupporto1
                    Dim NuovoTipoGruppoDiSupporto2 As New FormProprietàTipoGruppoSupporto350
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoGruppoSupporto1 As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
                    If NuovoTipoGruppoDiSupporto2.ShowDialogConDatiTipoGruppoSupporto2(NomeServerNodoPadre,
                                                                                       NomeDataBase,
                                                                                       ConnectionTimeOut,
                                                                                       SIDOrganizzazione,
                                                                                       SIDTipoGruppoSupporto1,
                                                                                       GUID_NULLO,
                                                                                       String.Empty) = False Then
                        Exit Sub
                    End If
                    CaricaTipiGruppoSupporto2_350(NodoPadre)
                    NodoPadre.Expand()
                    Albero.SelectedNode = NodoPadre.LastNode
                ' The third level creates the support group itself with
                ' FormProprietàGruppoSupporto350, under both type SIDs from the Tag.
                Case TipoNodoAlberoStruttura.RamoTipoGruppoSupporto2
                    Dim NuovoTipoGruppoDiSupporto3 As New FormProprietàGruppoSupporto350
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoGruppoSupporto1 As Guid
                    Dim SIDTipoGruppoSupporto2 As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
                    SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2
                    If NuovoTipoGruppoDiSupporto3.ShowDialogConDati(NomeServerNodoPadre,
                                                                    NomeDataBase,
                                                                    ConnectionTimeOut,
                                                                    SIDOrganizzazione,
                                                                    SIDTipoGruppoSupporto1,
                                                                    SIDTipoGruppoSupporto2,
                                                                    GUID_NULLO,
                                                                    String.Empty,
                                                                    String.Empty,
                                                                    String.Empty) = False Then
                        Exit Sub
                    End If
                    ' The support group itself reloads through CaricaGruppiSupporto350 under the
                    ' second-level type node, and the new last child is selected.
                    CaricaGruppiSupporto350(NodoPadre)
                    NodoPadre.Expand()
                    Albero.SelectedNode = NodoPadre.LastNode
                Case TipoNodoAlberoStruttura.CartellaMacroOrganizzazioni
                    CaricaMacroOrganizzazioni(NodoPadre)
                    ' The general-query folders pass no organisation SID. The insert takes only
                    ' the delete flag, GUID_NULLO and a default name.
                    SP.SPQueryRentadorMacroOrganizzazioneCreaOModifica(NomeServerNodoPadre,
                                                                      NomeDataBase,
                                                                      False,
                                                                      GUID_NULLO,
                                                                      My.Resources.Nuova_macro_organizzazione)
                    If SP.ErroreProcedura = False Then
                        CaricaMacroOrganizzazioni(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaRegioni
                    ' Regions follow the macro-organisation pattern. The folder is loaded, an item
                    ' is inserted with GUID_NULLO and Nuova_regione, and the folder is reloaded
                    ' and renamed in place.
                    CaricaRegioni(NodoPadre)
                    SP.SPQueryRentadorRegioneCreaOModifica(NomeServerNodoPadre,
                                                      NomeDataBase,
                                                      False,
                                                      GUID_NULLO,
                                                      My.Resources.Nuova_regione)
                    If SP.ErroreProcedura = False Then
                        CaricaRegioni(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaTecnici
                    ' Technicians follow the same query-tree pattern with Nuovo_tecnico. No
                    ' organisation SID is involved.
                    CaricaTecnici(NodoPadre)
                    SP.SPQueryRentadorTecnicoCreaOModifica(NomeServerNodoPadre,
                                                      NomeDataBase,
                                                      False,
                                                      GUID_NULLO,
                                                      My.Resources.Nuovo_tecnico)
                    If SP.ErroreProcedura = False Then
                        CaricaTecnici(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaQGFlag1
                    ' Flag1 is also a flag-1 component of a query group (its Tag carries SIDFlag1): only the
                    ' query tree's folder creates a query group.
                    If NodoPadre.Tag.SIDFlag1 <> GUID_NULLO Then Exit Sub
                    ' Past the guard, the folder is loaded and a flag named Nuovo_flag is inserted
                    ' with no organisation SID. The folder is then reloaded for renaming.
                    CaricaQGFlag1(NodoPadre)
                    SP.SPQueryRentadorFlag1CreaOModifica(NomeServerNodoPadre,
                                                       NomeDataBase,
                                                       False,
                                                       GUID_NULLO,
                                                       My.Resources.Nuovo_flag)
                    If SP.ErroreProcedura = False Then
                        CaricaQGFlag1(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaQGFlag2
                    ' Flag2 is also a flag-2 component of a query group (its Tag carries SIDFlag2): only the
                    ' query tree's folder creates a query group.
                    If NodoPadre.Tag.SIDFlag2 <> GUID_NULLO Then Exit Sub
                    ' Past the guard, the second query flag follows the same load, insert, reload
                    ' and rename steps.
                    CaricaQGFlag2(NodoPadre)
                    SP.SPQueryRentadorFlag2CreaOModifica(NomeServerNodoPadre,
                                                       NomeDataBase,
                                                       False,
                                                       GUID_NULLO,
                                                       My.Resources.Nuovo_flag)
                    If SP.ErroreProcedura = False Then
                        CaricaQGFlag2(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaQGFlag3
                    ' Flag3 is also a flag-3 value (its Tag carries SIDFlag3): only the query tree's folder
                    ' creates a query group.
                    If NodoPadre.Tag.SIDFlag3 <> GUID_NULLO Then Exit Sub
                    ' Past the guard, the third query flag follows the same load, insert, reload
                    ' and rename steps.
                    CaricaQGFlag3(NodoPadre)
                    SP.SPQueryRentadorFlag3CreaOModifica(NomeServerNodoPadre,
                                                       NomeDataBase,
                                                       False,
                                                       GUID_NULLO,
                                                       My.Resources.Nuovo_flag)
                    If SP.ErroreProcedura = False Then
                        CaricaQGFlag3(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaHardwareOrganizzazione
                    ' Same dialogs as CartellaHardware except in Case Else, which covers 3.5.0 and
                    ' everything above 3.0.3 and always opens FormCreaOggettoHardware350. The
                    ' cursor is not changed here.
                    Select Case VersioneDataBase
                        Case < New Version(3, 0, 0)
                            Dim NuovaPostazione As New FormCreaHardwareMultiplo250
                            ' The return value is not read here either. Every path reloads with
                            ' CaricaHardware and expands.
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        Case New Version(3, 0, 0) To New Version(3, 0, 1)
                            Dim NuovaPostazione As New FormCreaHardwareMultiplo300
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        Case New Version(3, 0, 2) To New Version(3, 0, 3)
                            Dim NuovaPostazione As New FormCreaOggettoHardwareMultiplo302
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                        Case Else
                            Dim NuovaPostazione As New FormCreaOggettoHardware350
                            NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre, NomeDataBase, ConnectionTimeOut, NodoPadre, ProgressBarCaricamentoDati_internal)
                            CaricaHardware(NodoPadre, Nothing)
                            NodoPadre.Expand()
                    End Select
                Case TipoNodoAlberoStruttura.CartellaPostazioniOrganizzazione
                    ' The workstations are loaded before either dialog opens.
                    CaricaPostazioni350(NodoPadre, Nothing)
                    ' The six ancestor SIDs are read from the Tag, but neither dialog below
                    ' receives them. Both get Me and NodoPadre instead.
                    Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
                    Dim SIDArea As Guid = NodoPadre.Tag.SIDArea
                    Dim SIDSito As Guid = NodoPadre.Tag.SIDSito
                    Dim SIDBuilding As Guid = NodoPadre.Tag.SIDBuilding
                    Dim SIDPiano As Guid = NodoPadre.Tag.SIDPiano
                    Dim SIDRoom As Guid = NodoPadre.Tag.SIDRoom
                    ' The cut here differs from CartellaPostazioni. At exactly 3.5.0 this branch
                    ' opens FormProprietàPostazione351, whereas CartellaPostazioni opens
                    ' FormProprietàPostazione350. Below 3.5.0, for example 3.0.2, this branch
                    ' opens FormProprietàPostazione350. Both paths reload with
                    ' CaricaPostazioni350.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        Dim NuovaPostazione As New FormProprietàPostazione350
                        If NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre,
                                                             NomeDataBase,
                                                             ConnectionTimeOut,
                                                             Me,
                                                             NodoPadre) = False Then
                            Exit Sub
                        End If
                        CaricaPostazioni350(NodoPadre, Nothing)
                        NodoPadre.Expand()
                    Else
                        Dim NuovaPostazione As New FormProprietàPostazione351
                        If NuovaPostazione.ShowDialogConDati(NomeServerNodoPadre,
                                                             NomeDataBase,
                                                             ConnectionTimeOut,
                                                             Me,
                                                             NodoPadre) = False Then
                            Exit Sub
                        End If
                        CaricaPostazioni350(NodoPadre, Nothing)
                        NodoPadre.Expand()
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiPostazione
                    Dim NuovoTipoPostazione As New FormProprietàTipoPostazione
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoPostazioneAppoggio As Guid
                    ' Workstation types are loaded before the dialog, which receives NodoPadre and
                    ' GUID_NULLO as the new type's SID.
                    CaricaTipiPostazione(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoPostazioneAppoggio = GUID_NULLO
                    ' The result is an image index. The IMMAGINE_POSTAZIONE_VIETATA index leaves
                    ' without reloading.
                    If NuovoTipoPostazione.ShowDialogConDati(NodoPadre.Tag.NomeServer, NodoPadre.Tag.NomeDataBase, ConnectionTimeOut, NodoPadre, SIDOrganizzazione, SIDTipoPostazioneAppoggio, String.Empty) = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_POSTAZIONE_VIETATA) Then
                        Exit Sub
                    Else
                        CaricaTipiPostazione(NodoPadre)
                        NodoPadre.Expand()
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiGuasto
                    Dim SIDOrganizzazione As Guid
                    ' Fault types have only the 250 loader and a procedure with no delete flag, so
                    ' the organisation SID follows the database name directly.
                    CaricaTipiGuasto250(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPGuastoCreaOModifica(NomeServerNodoPadre,
                                             NomeDataBase,
                                             SIDOrganizzazione,
                                             GUID_NULLO,
                                             My.Resources.Nuovo_guasto)
                    If SP.ErroreProcedura = False Then
                        CaricaTipiGuasto250(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiProblema1
                    Dim NuovoTipoProblema As New FormProprietàTipoProblema
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoProblema As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Only this first problem level raises the hourglass. There is no early exit,
                    ' so both outcomes reach MostraCursoreDefault after the If.
                    RaiseEvent MostraCursoreClessidra()
                    If NuovoTipoProblema.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_1,
                                                           NomeServerNodoPadre,
                                                           NomeDataBase,
                                                           ConnectionTimeOut,
                                                           SIDOrganizzazione,
                                                           GUID_NULLO,
                                                           GUID_NULLO,
                                                           GUID_NULLO,
                                                           String.Empty,
                                                           SwEliminaDati,
                                                           DescrizioneTipoProblema) = True Then
                        CaricaTipiProblema1_350(NodoPadre)
                        NodoPadre.Expand()
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoProblema, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                    RaiseEvent MostraCursoreDefault()
                Case TipoNodoAlberoStruttura.CartellaTipiProblema2
                    Dim NuovoTipoProblema As New FormProprietàTipoProblema
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoProblema As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoProblema1 As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Level 2 is created under SIDTipoProblema1 from the Tag, without changing the
                    ' cursor.
                    SIDTipoProblema1 = NodoPadre.Tag.SIDTipoProblema1
                    If NuovoTipoProblema.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_2,
                                                           NomeServerNodoPadre,
                                                           NomeDataBase,
                                                           ConnectionTimeOut,
                                                           SIDOrganizzazione,
                                                           SIDTipoProblema1,
                                                           GUID_NULLO,
                                                           GUID_NULLO,
                                                           String.Empty,
                                                           SwEliminaDati,
                                                           DescrizioneTipoProblema) = True Then
                        CaricaTipiProblema2_350(NodoPadre)
                        NodoPadre.Expand()
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoProblema, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiProblema3
                    Dim NuovoTipoProblema As New FormProprietàTipoProblema
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoProblema As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoProblema1 As Guid
                    Dim SIDTipoProblema2 As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoProblema1 = NodoPadre.Tag.SIDTipoProblema1
                    ' Level 3 adds SIDTipoProblema2. At every problem level the fourth SID slot is
                    ' GUID_NULLO for the new type.
                    SIDTipoProblema2 = NodoPadre.Tag.SIDTipoProblema2
                    If NuovoTipoProblema.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_3,
                                                           NomeServerNodoPadre,
                                                           NomeDataBase,
                                                           ConnectionTimeOut,
                                                           SIDOrganizzazione,
                                                           SIDTipoProblema1,
                                                           SIDTipoProblema2,
                                                           GUID_NULLO,
                                                           String.Empty,
                                                           SwEliminaDati,
                                                           DescrizioneTipoProblema) = True Then
                        CaricaTipiProblema3_350(NodoPadre)
                        NodoPadre.Expand()
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoProblema, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiSospensione
                    Dim SIDOrganizzazione As Guid
                    ' Suspension types pick their loader at 3.5.0, both before and after the
                    ' insert.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        CaricaTipiSospensione250(NodoPadre)
                    Else
                        CaricaTipiSospensione350(NodoPadre)
                    End If
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' The final Boolean is False, as in the flag inserts. The delete flag precedes
                    ' the organisation SID.
                    SP.SPSospensioneCreaOModifica(NomeServerNodoPadre,
                                                  NomeDataBase,
                                                  False,
                                                  SIDOrganizzazione,
                                                  GUID_NULLO,
                                                  My.Resources.Nuova_sospensione,
                                                  False)
                    If SP.ErroreProcedura = False Then
                        If VersioneDataBase < New Version(3, 5, 0) Then
                            CaricaTipiSospensione250(NodoPadre)
                        Else
                            CaricaTipiSospensione350(NodoPadre)
                        End If
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiRiparazione
                    Dim SIDOrganizzazione As Guid
                    ' Repair types mirror fault types. There is one 250 loader and a procedure
                    ' taking the organisation, GUID_NULLO and the default Nuova_riparazione name.
                    CaricaTipiRiparazione250(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPRiparazioneCreaOModifica(NomeServerNodoPadre,
                                                  NomeDataBase,
                                                  SIDOrganizzazione,
                                                  GUID_NULLO,
                                                  My.Resources.Nuova_riparazione)
                    If SP.ErroreProcedura = False Then
                        CaricaTipiRiparazione250(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiSoluzione1
                    Dim NuovoTipoSoluzione As New FormProprietàTipoSoluzione
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoSoluzione As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Solution types mirror the workflow levels, with the same CREA_LIVELLO
                    ' constants, FormatoDataOraLunga_internal, and SwEliminaDati with a
                    ' description for the error box. Unlike the workflow levels, each success also
                    ' expands the folder.
                    If NuovoTipoSoluzione.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_1,
                                                            NomeServerNodoPadre,
                                                            NomeDataBase,
                                                            ConnectionTimeOut,
                                                            SIDOrganizzazione,
                                                            GUID_NULLO,
                                                            GUID_NULLO,
                                                            GUID_NULLO,
                                                            String.Empty,
                                                            FormatoDataOraLunga_internal,
                                                            SwEliminaDati,
                                                            DescrizioneTipoSoluzione) = True Then
                        CaricaTipiSoluzione1_350(NodoPadre)
                        NodoPadre.Expand()
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoSoluzione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiSoluzione2
                    Dim NuovoTipoSoluzione As New FormProprietàTipoSoluzione
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoSoluzione As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoSoluzione1 As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Level 2 adds SIDTipoSoluzione1 from the Tag. Level 3 also adds
                    ' SIDTipoSoluzione2.
                    SIDTipoSoluzione1 = NodoPadre.Tag.SIDTipoSoluzione1
                    If NuovoTipoSoluzione.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_2,
                                                            NomeServerNodoPadre,
                                                            NomeDataBase,
                                                            ConnectionTimeOut,
                                                            SIDOrganizzazione,
                                                            SIDTipoSoluzione1,
                                                            GUID_NULLO,
                                                            GUID_NULLO,
                                                            String.Empty,
                                                            FormatoDataOraLunga_internal,
                                                            SwEliminaDati,
                                                            DescrizioneTipoSoluzione) = True Then
                        CaricaTipiSoluzione2_350(NodoPadre)
                        NodoPadre.Expand()
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoSoluzione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiSoluzione3
                    Dim NuovoTipoSoluzione As New FormProprietàTipoSoluzione
                    Dim SwEliminaDati As Boolean = False
                    Dim DescrizioneTipoSoluzione As String = String.Empty
                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoSoluzione1 As Guid
                    Dim SIDTipoSoluzione2 As Guid
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoSoluzione1 = NodoPadre.Tag.SIDTipoSoluzione1
                    SIDTipoSoluzione2 = NodoPadre.Tag.SIDTipoSoluzione2
                    If NuovoTipoSoluzione.ShowDialogConDati(LanleRix.Forms.TipoAzioneControllo.CREA_LIVELLO_3,
                                                            NomeServerNodoPadre,
                                                            NomeDataBase,
                                                            ConnectionTimeOut,
                                                            SIDOrganizzazione,
                                                            SIDTipoSoluzione1,
                                                            SIDTipoSoluzione2,
                                                            GUID_NULLO,
                                                            String.Empty,
                                                            FormatoDataOraLunga_internal,
                                                            SwEliminaDati,
                                                            DescrizioneTipoSoluzione) = True Then
                        CaricaTipiSoluzione3_350(NodoPadre)
                        NodoPadre.Expand()
                    Else
                        If SwEliminaDati = True Then
                            MsgBox(DescrizioneTipoSoluzione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Case TipoNodoAlberoStruttura.CartellaServiziAccessori
                    Dim SIDOrganizzazione As Guid
                    CaricaServiziAccessori(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' Accessory services are created directly under the organisation with the
                    ' Nuovo_servizio_accessorio name, then renamed in place.
                    SP.SPServizioAccessorioCreaOModifica(NomeServerNodoPadre,
                                                         NomeDataBase,
                                                         False,
                                                         SIDOrganizzazione,
                                                         GUID_NULLO,
                                                         My.Resources.Nuovo_servizio_accessorio)
                    If SP.ErroreProcedura = False Then
                        CaricaServiziAccessori(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                ' The three plain flag folders have no enterprise, hardware or workstation
                ' qualifier. They use SPFlag1CreaOModifica, SPFlag2CreaOModifica and
                ' SPFlag3CreaOModifica with the same load, insert, reload and rename flow.
                Case TipoNodoAlberoStruttura.CartellaTipiFlag1
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag1(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag1CreaOModifica(NomeServerNodoPadre,
                                            NomeDataBase,
                                            False,
                                            SIDOrganizzazione,
                                            GUID_NULLO,
                                            My.Resources.Nuovo_flag,
                                            False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag1(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiFlag2
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag2(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag2CreaOModifica(NomeServerNodoPadre,
                                            NomeDataBase,
                                            False,
                                            SIDOrganizzazione,
                                            GUID_NULLO,
                                            My.Resources.Nuovo_flag,
                                            False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag2(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiFlag3
                    Dim SIDOrganizzazione As Guid
                    CaricaTipiFlag3(NodoPadre)
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SP.SPFlag3CreaOModifica(NomeServerNodoPadre,
                                            NomeDataBase,
                                            False,
                                            SIDOrganizzazione,
                                            GUID_NULLO,
                                            My.Resources.Nuovo_flag,
                                            False)  'Stato
                    If SP.ErroreProcedura = False Then
                        CaricaTipiFlag3(NodoPadre)
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaTipiWorkInfo
                    Dim SIDOrganizzazione As Guid
                    ' The WorkInfo folder is reloaded only below 3.5.0, both before and after the
                    ' insert.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        CaricaTipiWorkInfo302(NodoPadre)
                    End If
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    ' SPTipoWorkInfoCreaOModifica takes no delete flag or state, whatever the
                    ' version.
                    SP.SPTipoWorkInfoCreaOModifica(NomeServerNodoPadre,
                                                   NomeDataBase,
                                                   SIDOrganizzazione,
                                                   GUID_NULLO,
                                                   My.Resources.Nuovo_tipo_WorkInfo)
                    If SP.ErroreProcedura = False Then
                        If VersioneDataBase < New Version(3, 5, 0) Then
                            CaricaTipiWorkInfo302(NodoPadre)
                        End If
                        NodoPadre.Expand()
                        NodoPadre.LastNode.BeginEdit()
                    Else
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Case TipoNodoAlberoStruttura.CartellaOperatori
                    ' Each SID starts as GUID_NULLO and is then overwritten from the Tag, so the
                    ' folder's Tag must carry all four support-group members.
                    Dim SIDOrganizzazione As Guid = GUID_NULLO
                    Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
                    Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
                    Dim SIDGruppoSupporto As Guid = GUID_NULLO
                    SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
                    SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2
                    SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                    ' Below 3.5.0 an operator is picked from FormOperatoriElenco and inserted with
                    ' the support-group SIDs from the Tag. From 3.5.0
                    ' FormOperatoriProprietàOperatore350 creates it.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        Dim ElencoOperatori As New FormOperatoriElenco
                        Dim NomeOperatore As String = String.Empty
                        Dim CognomeOperatore As String = String.Empty
                        Dim UsernameOperatore As String = String.Empty
                        Dim EmailOperatore As String = String.Empty
                        ' The four strings start empty and are passed to the dialog. After a True
                        ' result, whatever they hold goes into the insert.
                        If ElencoOperatori.ShowDialogConDati(NomeServerNodoPadre,
                                                             NomeDataBase,
                                                             ConnectionTimeOut,
                                                             VersioneDataBase,
                                                             NomeOperatore,
                                                             CognomeOperatore,
                                                             UsernameOperatore,
                                                             EmailOperatore) = False Then
                            Exit Sub
                        End If
                        ' The operator is attached at the support-group level. The organisation,
                        ' both group-type SIDs and the group SID from the Tag come before the four
                        ' strings from the dialog.
                        SP.SPOperatoreCreaOModifica_ASYNC(NomeServerNodoPadre,
                                                          NomeDataBase,
                                                          False,
                                                          SIDOrganizzazione,
                                                          SIDTipoGruppoSupporto1,
                                                          SIDTipoGruppoSupporto2,
                                                          SIDGruppoSupporto,
                                                          NomeOperatore,
                                                          CognomeOperatore,
                                                          False,
                                                          UsernameOperatore,
                                                          EmailOperatore)
                        If SP.ErroreProcedura = False Then
                            ' Pre-3.5.0 operators reload with CaricaOperatori250 and are not
                            ' opened for renaming.
                            CaricaOperatori250(NodoPadre)
                            NodoPadre.Expand()
                        Else
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        Dim NuovoOperatore As New FormOperatoriProprietàOperatore350
                        ' The 350 operator dialog gets Nothing in the slot after the timeout, then
                        ' the four support-group SIDs and an empty string.
                        If NuovoOperatore.ShowDialogConDati(NomeServerNodoPadre,
                                                            NomeDataBase,
                                                            ConnectionTimeOut,
                                                            Nothing,
                                                            SIDOrganizzazione,
                                                            SIDTipoGruppoSupporto1,
                                                            SIDTipoGruppoSupporto2,
                                                            SIDGruppoSupporto,
                                                            String.Empty) = False Then
                            Exit Sub
                        End If
                        CaricaOperatori350(NodoPadre)
                        NodoPadre.Expand()
                    End If
            End Select
        End If

#End Region

    End Sub

End Class
