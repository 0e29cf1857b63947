' Commits an inline rename in the structure tree to the database. The edited text comes from the
' event, and the node's kind, server, database, version and ancestor identifiers come from its
' late-bound Tag; the kind then picks one stored-procedure wrapper. The wrapper reports failure
' through ErroreProcedura and DescrizioneErrore instead of throwing, so every saving branch tests
' the flag straight after its call. Whether the new text stands depends only on e.CancelEdit when
' the handler returns. Some kinds are refused outright, and a few choose between saving and
' refusing by database version.
Imports System.IO
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Forms


Imports LanleRix.ModuliStampa

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' This runs after a label edit in the structure tree ends. It saves the new name through the
    ''' stored procedure that matches the node's type, or refuses types that must be renamed from
    ''' their property dialog. Leaving the handler with CancelEdit False lets the TreeView keep the
    ''' typed text. Every refusal or failure sets CancelEdit True.
    ''' </summary>
    Private Sub Albero_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Albero.AfterLabelEdit
        Dim NodoStruttura As New Windows.Forms.TreeNode
        ' Tipo starts at 0 only as a default and is overwritten from the Tag before the Select
        ' runs.
        Dim Tipo As TipoNodoAlberoStruttura = 0
        Dim VersioneDatabase As Version
        ' Server and database names are read from the edited node's own Tag, not looked up from
        ' its root node. Every procedure call in this handler targets the database they name.
        Dim NomeServer As String
        Dim NomeDatabase As String

        ' Label is Nothing when the user cancels the edit, and returning with CancelEdit keeps the
        ' old text. An empty string is not Nothing and goes on to the procedure for the node's
        ' type.
        If e.Label Is Nothing Then
            e.CancelEdit = True
            ' Leaving here skips every Tag read, so a cancelled edit completes even on a node
            ' whose Tag is Nothing or lacks members.
            Exit Sub
        Else

            ' NuovaEtichetta holds the same value as e.Label. Only the print-module folder and
            ' page branches use it.
            Dim NuovaEtichetta As String = e.Label
            ' e.Node is the node whose label was edited. Its Tag, not its position or level in the
            ' tree, supplies every identifier used below.
            NodoStruttura = e.Node
            ' Tag is typed Object, so this read and every later Tag member read is late bound and
            ' resolved at run time. A node whose Tag is Nothing fails here with
            ' NullReferenceException. A Tag object that lacks a member read by the selected branch
            ' throws MissingMemberException. The tree builder must therefore fill every SID that
            ' the node's level reads below.
            Tipo = NodoStruttura.Tag.TipoNodo
            ' These three reads and the version read run before the Select, for refused kinds too.
            ' A Tag missing any of them throws even when the edit would only have been refused.
            NomeServer = NodoStruttura.Tag.NomeServer
            NomeDatabase = NodoStruttura.Tag.NomeDataBase
            ' The database version is read for every node type, but only the Fornitore, hardware
            ' model, cost centre and support group branches compare it. Version's comparison
            ' operators throw ArgumentNullException on a Nothing left operand, so those node types
            ' need a version in their Tag.
            VersioneDatabase = NodoStruttura.Tag.VersioneDataBase

            ' One SP object is used per edit, built with the control's connection timeout. Every
            ' saving branch follows the same rule: call one procedure, then test
            ' SP.ErroreProcedura. On error it shows SP.DescrizioneErrore and sets CancelEdit, so
            ' the node keeps its old text and the tree never shows a name the database rejected.
            Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
            ' The procedure is chosen from the Tag's kind alone; the node's current Text and its
            ' parent play no part.
            Select Case Tipo
                ' These seven print-module kinds are refused at any database version, before any
                ' SID is read from the Tag.
                Case TipoNodoAlberoStruttura.ModuliStampa, TipoNodoAlberoStruttura.ModuliStampaFlag1, _
                    TipoNodoAlberoStruttura.ModuliStampaFlag2, TipoNodoAlberoStruttura.ModuliStampaFlag3, _
                    TipoNodoAlberoStruttura.ModuliStampaLinguaggio, TipoNodoAlberoStruttura.ModuliStampaTipoSistemaOperativo, _
                    TipoNodoAlberoStruttura.ModuliStampaVersioneSistemaOperativo

                    ' Print-module leaf nodes are always refused, and the user is pointed to the
                    ' Properties menu item.
                    e.CancelEdit = True
                    ' The TreeView reads CancelEdit only after the handler returns, so setting it
                    ' before or after the modal message gives the same outcome.
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' No SP method has run on this path, so nothing reaches the database.
                    Exit Sub

                ' All seven print-module folder flavours share one save path. The flavour changes
                ' nothing in the arguments sent.
                Case TipoNodoAlberoStruttura.CartellaModuliStampa, _
                    TipoNodoAlberoStruttura.CartellaModuliStampaFlag1, _
                    TipoNodoAlberoStruttura.CartellaModuliStampaFlag2, _
                    TipoNodoAlberoStruttura.CartellaModuliStampaFlag3, _
                    TipoNodoAlberoStruttura.CartellaModuliStampaLinguaggio, _
                    TipoNodoAlberoStruttura.CartellaModuliStampaTipoSistemaOperativo, _
                    TipoNodoAlberoStruttura.CartellaModuliStampaVersioneSistemaOperativo

                    ' Both SIDs are read from the Tag; the folder's own organisation SID is not
                    ' used for this node type.
                    Dim ModuloSID As Guid
                    Dim PaginaSID As Guid

                    ModuloSID = NodoStruttura.Tag.SIDModuloStampa
                    PaginaSID = NodoStruttura.Tag.SIDPagina

                    ' Folder nodes pass GUID_NULLO as the organisation. The page-folder nodes that
                    ' go through this same procedure pass the node's SIDOrganizzazione instead. In
                    ' both cases the module and page SIDs come from the Tag.
                    SP.SPModuloStampaPaginaCreaOModifica(NomeServer, NomeDatabase, False, FunzioniRentador.GUID_NULLO, ModuloSID, PaginaSID, NuovaEtichetta)

                    ' On success CancelEdit stays False, and the TreeView applies the typed label
                    ' once the handler returns. Nothing in this branch writes the node's Text
                    ' itself.
                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        ' No statement follows the Select, so this Exit Sub only makes the end of
                        ' the branch explicit.
                        Exit Sub
                    End If

                ' Only the organisation SID is read for this kind. Organisations head the chain of
                ' SIDs that the area, site and lower location levels repeat.
                Case TipoNodoAlberoStruttura.Organizzazione

                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    ' Only the name comes from the edit. Every other text argument of the
                    ' organisation procedure goes as an empty string.
                    SP.SPOrganizzazioneCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, e.Label, "", "", "", "", "", "", "", "", "", "", "", "", "", "")

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If


                ' Budget nodes are refused at every level, from organisation down to room and
                ' service group.
                Case TipoNodoAlberoStruttura.BudgetOrganizzazione, _
                     TipoNodoAlberoStruttura.BudgetArea, _
                     TipoNodoAlberoStruttura.BudgetSito, _
                     TipoNodoAlberoStruttura.BudgetBuilding, _
                     TipoNodoAlberoStruttura.BudgetPiano, _
                     TipoNodoAlberoStruttura.BudgetRoom, _
                     TipoNodoAlberoStruttura.BudgetGruppoDiServizi

                    ' Like every refusal here, this needs only the four Tag members read above the
                    ' Select; no SID is looked up.
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                ' Page folders and the single PAGINA_ kinds, PAGINA_Report included, share this
                ' branch. Renaming a page and renaming a page folder therefore call the same
                ' procedure with the same three SIDs.
                Case TipoNodoAlberoStruttura.CartellaPagineModuliStampa, _
                     TipoNodoAlberoStruttura.CartellaPagineModuliStampaFlag1, _
                     TipoNodoAlberoStruttura.CartellaPagineModuliStampaFlag2, _
                     TipoNodoAlberoStruttura.CartellaPagineModuliStampaFlag3, _
                     TipoNodoAlberoStruttura.CartellaPagineModuliStampaLinguaggio, _
                     TipoNodoAlberoStruttura.CartellaPagineModuliStampaTipoSistemaOperativo, _
                     TipoNodoAlberoStruttura.CartellaPagineModuliStampaVersioneSistemaOperativo, _
                     TipoNodoAlberoStruttura.PAGINA_BolleStampa, TipoNodoAlberoStruttura.PAGINA_ModuliStampaFatture, _
                     TipoNodoAlberoStruttura.PAGINA_OfferteStampa, TipoNodoAlberoStruttura.PAGINA_OrdiniClientiStampa, _
                     TipoNodoAlberoStruttura.PAGINA_OrdiniFornitoriStampa, TipoNodoAlberoStruttura.PAGINA_PreventiviStampa, _
                     TipoNodoAlberoStruttura.PAGINA_Report

                    ' The page loader gives global and local pages the same PAGINA_ kinds; a page
                    ' of a global module carries GUID_NULLO as its organisation.
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDModuloStampa As Guid = NodoStruttura.Tag.SIDModuloStampa
                    Dim SIDPagina As Guid = NodoStruttura.Tag.SIDPagina

                    ' Page folders use the same procedure as module folders, but here the
                    ' organisation SID comes from the Tag instead of GUID_NULLO.
                    SP.SPModuloStampaPaginaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDModuloStampa, SIDPagina, NuovaEtichetta)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Area
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDArea As Guid = NodoStruttura.Tag.SIDArea

                    ' Location levels pass the full chain of ancestor SIDs from the Tag, adding
                    ' one more at each level. Area passes organisation and area; Room passes
                    ' organisation, area, site, building, floor and room. The Tag of each level
                    ' must carry all of them.
                    SP.SPAreaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDArea, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Sito
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDArea As Guid = NodoStruttura.Tag.SIDArea
                    Dim SIDSito As Guid = NodoStruttura.Tag.SIDSito

                    ' The Guid arguments run from the top of the chain down to the site, then the
                    ' name. Two swapped Guid arguments would still compile, so the order must
                    ' match the procedure's parameters.
                    SP.SPSitoCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDArea, SIDSito, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Building
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDArea As Guid = NodoStruttura.Tag.SIDArea
                    Dim SIDSito As Guid = NodoStruttura.Tag.SIDSito
                    Dim SIDBuilding As Guid = NodoStruttura.Tag.SIDBuilding

                    SP.SPBuildingCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' A floor sits between building and room, so its Tag must also carry the building
                ' SID, besides organisation, area and site.
                Case TipoNodoAlberoStruttura.Piano
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDArea As Guid = NodoStruttura.Tag.SIDArea
                    Dim SIDSito As Guid = NodoStruttura.Tag.SIDSito
                    Dim SIDBuilding As Guid = NodoStruttura.Tag.SIDBuilding
                    Dim SIDPiano As Guid = NodoStruttura.Tag.SIDPiano

                    SP.SPPianoCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Room
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDArea As Guid = NodoStruttura.Tag.SIDArea
                    Dim SIDSito As Guid = NodoStruttura.Tag.SIDSito
                    Dim SIDBuilding As Guid = NodoStruttura.Tag.SIDBuilding
                    Dim SIDPiano As Guid = NodoStruttura.Tag.SIDPiano
                    Dim SIDRoom As Guid = NodoStruttura.Tag.SIDRoom

                    SP.SPRoomCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDArea, SIDSito, _
                                           SIDBuilding, SIDPiano, SIDRoom, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.ServiziEnterprises
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                ' A service group needs only its organisation and its own SID. The
                ' enterprise-services root above it and the single services below it are refused
                ' instead.
                Case TipoNodoAlberoStruttura.GruppoDiServizi
                    ' The Tag member is SIDGruppoDiServizi, plural, while the local is singular.
                    ' The object group and technical role branches read the same plural member.
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDGruppoDiServizio As Guid = NodoStruttura.Tag.SIDGruppoDiServizi

                    SP.SPServiziEnterpriseGruppoDiServiziCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione _
                                   , SIDGruppoDiServizio, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.ServizioEnterprise
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                ' An object group is saved with its organisation, service group, enterprise
                ' service and own SID. Each of these must be present in the Tag.
                Case TipoNodoAlberoStruttura.GruppodiOggetti
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDGruppoDiServizio As Guid = NodoStruttura.Tag.SIDGruppoDiServizi
                    Dim SIDServizio As Guid = NodoStruttura.Tag.SIDServizioEnterprise
                    Dim SIDGruppoDiOggetti As Guid = NodoStruttura.Tag.SIDGruppoDiOggetti

                    SP.SPServiziEnterpriseGruppoDiOggettiCreaOModifica(NomeServer, NomeDatabase, False, _
                                           SIDOrganizzazione, SIDGruppoDiServizio, SIDServizio, SIDGruppoDiOggetti, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' A technical role reads the same organisation, service group and enterprise
                ' service members as an object group, then its own SIDRuoloTecnico.
                Case TipoNodoAlberoStruttura.RuoloTecnico
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDGruppoDiServizio As Guid = NodoStruttura.Tag.SIDGruppoDiServizi
                    Dim SIDServizio As Guid = NodoStruttura.Tag.SIDServizioEnterprise
                    Dim SIDRuoloTecnico As Guid = NodoStruttura.Tag.SIDRuoloTecnico

                    ' Unlike most siblings, this procedure takes no boolean after the database
                    ' name. The same holds for Guasto, Riparazione and Tipoworkinfo, and for the
                    ' cost procedures used before 3.5.0.
                    SP.SPServiziEnterpriseRuoloTecnicoCreaOModifica(NomeServer, NomeDatabase, SIDOrganizzazione, _
                                           SIDGruppoDiServizio, SIDServizio, SIDRuoloTecnico, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag1Servizio
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    ' The Tag member carries the ServizioEnterprise suffix, so Flag1Servizio nodes
                    ' read SIDFlag1ServizioEnterprise and not a member named after the kind.
                    Dim SIDFlag1Servizio As Guid = NodoStruttura.Tag.SIDFlag1ServizioEnterprise

                    ' Flag branches pass the organisation and the flag's own SID, with False both
                    ' before and after the name. The hardware and workstation flag branches follow
                    ' the same shape.
                    SP.SPFlag1ServizioEnterpriseCreaOModifica(NomeServer, NomeDatabase, False, _
                                           SIDOrganizzazione, SIDFlag1Servizio, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' This differs from Flag1Servizio only in the Tag member and the procedure called;
                ' the argument order is unchanged.
                Case TipoNodoAlberoStruttura.Flag2Servizio
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag2Servizio As Guid = NodoStruttura.Tag.SIDFlag2ServizioEnterprise

                    SP.SPFlag2ServizioEnterpriseCreaOModifica(NomeServer, NomeDatabase, False, _
                                           SIDOrganizzazione, SIDFlag2Servizio, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag3Servizio
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag3Servizio As Guid = NodoStruttura.Tag.SIDFlag3ServizioEnterprise

                    SP.SPFlag3ServizioEnterpriseCreaOModifica(NomeServer, NomeDatabase, False, _
                                           SIDOrganizzazione, SIDFlag3Servizio, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Fornitore
                    If VersioneDatabase < New Version(3, 5, 0) Then
                        Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                        Dim SIDFornitore As Guid = NodoStruttura.Tag.SIDFornitore

                        ' Only the name is taken from the edit. The flag after it and the trailing
                        ' text values go as constants, so the supplier's other fields are not
                        ' filled from the node.
                        SP.SPFornitoreCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFornitore, e.Label, False, "", "", "", "", "", "", "", "")

                        If SP.ErroreProcedura = True Then
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            e.CancelEdit = True
                            Exit Sub
                        End If
                    Else
                        e.CancelEdit = True
                        MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Copertura

                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFornitore As Guid = NodoStruttura.Tag.SIDFornitore
                    Dim SIDContratto As Guid = NodoStruttura.Tag.SIDContratto
                    Dim SIDCopertura As Guid = NodoStruttura.Tag.SIDCopertura

                    SP.SPCoperturaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFornitore, _
                                                SIDContratto, SIDCopertura, e.Label, False)

                    ' On failure the handler leaves before the suffix check below, so Text is
                    ' altered only after the database has accepted the name.
                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                    ' The default marker applies when the coverage's own SID is the same Guid as
                    ' its contract's SID. The Predefinita text is then appended to Text in
                    ' parentheses after a space.
                    If SIDCopertura = SIDContratto Then
                        NodoStruttura.Text &= " (" & My.Resources.Predefinita & ")"
                    End If

                ' Hardware types are the only kind here that send binary data together with the
                ' name.
                Case TipoNodoAlberoStruttura.TipoHardware

                    Dim SIDOrganizzazione As Guid
                    Dim SIDTipoHardware As Guid

                    Dim memo As New MemoryStream
                    ' TipoIcona indexes ImageListDinamica, the same image list the server loader
                    ' takes its root icons from.
                    Dim TipoIcona As Integer

                    SIDOrganizzazione = NodoStruttura.Tag.SIDOrganizzazione
                    SIDTipoHardware = NodoStruttura.Tag.SIDTipoHardware
                    ' The late-bound value is converted to Integer here. Nothing becomes 0, and a
                    ' value that cannot convert throws InvalidCastException before anything is
                    ' saved.
                    TipoIcona = NodoStruttura.Tag.TipoIcona

                    ' The procedure takes icon bytes together with the name, so the current icon
                    ' is sent again as BMP bytes from ImageListDinamica. Tag.TipoIcona must be a
                    ' valid index into that list, or the Images indexer throws
                    ' ArgumentOutOfRangeException before anything is saved.
                    Icone_internal.ImageListDinamica.Images(TipoIcona).Save(memo, System.Drawing.Imaging.ImageFormat.Bmp)

                    ' ToArray copies the whole stream from its start, whatever position Save left
                    ' it at, so the full BMP reaches the procedure.
                    SP.SPTipoHardwareCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, _
                                                   SIDTipoHardware, memo.ToArray, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' A hardware producer is stored under a hardware type, so its Tag must carry
                ' SIDTipoHardware as well as its own SIDProduttoreHardware.
                Case TipoNodoAlberoStruttura.ProduttoreHardware
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDTipoHardware As Guid = NodoStruttura.Tag.SIDTipoHardware
                    Dim SIDProduttoreHardware As Guid = NodoStruttura.Tag.SIDProduttoreHardware

                    SP.SPProduttoreHardwareCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, _
                                                   SIDTipoHardware, SIDProduttoreHardware, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Modelloriferimentohardware
                    ' Hardware models are renamed inline only below 3.0.0. For example, 2.9 is
                    ' saved and 3.0.0 is refused. The two trailing text arguments go as empty
                    ' strings.
                    If VersioneDatabase < New Version(3, 0, 0) Then
                        Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                        Dim SIDTipoHardware As Guid = NodoStruttura.Tag.SIDTipoHardware
                        Dim SIDProduttoreHardware As Guid = NodoStruttura.Tag.SIDProduttoreHardware
                        Dim SIDModelloHardware As Guid = NodoStruttura.Tag.SIDModelloHardware

                        SP.SPModelloHardwareCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, _
                                                       SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, e.Label, "", "")

                        If SP.ErroreProcedura = True Then
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            e.CancelEdit = True
                            Exit Sub
                        End If
                    Else
                        e.CancelEdit = True
                        MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Exit Sub
                    End If
                ' Hardware flags read SIDFlag1Hardware to SIDFlag3Hardware; apart from the member
                ' and the procedure, they match the service flag branches.
                Case TipoNodoAlberoStruttura.Flag1Hardware
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag1Hardware As Guid = NodoStruttura.Tag.SIDFlag1Hardware

                    SP.SPFlag1HardwareCreaOModifica(NomeServer, NomeDatabase, False, _
                                           SIDOrganizzazione, SIDFlag1Hardware, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag2Hardware
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag2Hardware As Guid = NodoStruttura.Tag.SIDFlag2Hardware

                    SP.SPFlag2HardwareCreaOModifica(NomeServer, NomeDatabase, False, _
                                           SIDOrganizzazione, SIDFlag2Hardware, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag3Hardware
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag3Hardware As Guid = NodoStruttura.Tag.SIDFlag3Hardware

                    SP.SPFlag3HardwareCreaOModifica(NomeServer, NomeDatabase, False, _
                                           SIDOrganizzazione, SIDFlag3Hardware, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' Workstation flags read SIDFlag1Postazione to SIDFlag3Postazione and follow the
                ' same argument order as the other flag kinds, written on one line.
                Case TipoNodoAlberoStruttura.Flag1Postazione
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag1Postazione As Guid = NodoStruttura.Tag.SIDFlag1Postazione

                    SP.SPFlag1PostazioneCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFlag1Postazione, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag2Postazione
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag2Postazione As Guid = NodoStruttura.Tag.SIDFlag2Postazione

                    SP.SPFlag2PostazioneCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFlag2Postazione, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag3Postazione
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag3Postazione As Guid = NodoStruttura.Tag.SIDFlag3Postazione

                    SP.SPFlag3PostazioneCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFlag3Postazione, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.CentroDiCosto
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    ' Cost centre Tags use SIDCentroCosto, not SIDCentroDiCosto; the deeper levels
                    ' add SIDCentroSubCosto and SIDCentroSubSubCosto.
                    Dim SIDCentroDiCosto As Guid = NodoStruttura.Tag.SIDCentroCosto

                    ' At 3.5.0 this branch switches procedures rather than refusing the edit.
                    ' Older databases use SPCostoCreaOModifica, which takes no boolean arguments,
                    ' and newer ones use SPCentroCostoCreaOModifica. The error check below covers
                    ' whichever one ran, because both report through the same SP object.
                    If VersioneDatabase < New Version(3, 5, 0) Then
                        ' Example: a database at 3.4.2 takes this older call, while 3.5.0 or 3.6.1
                        ' takes the centre procedure below.
                        SP.SPCostoCreaOModifica(NomeServer, NomeDatabase, SIDOrganizzazione, SIDCentroDiCosto, e.Label)
                    Else
                        ' From 3.5.0 the centre procedure takes False both before and after the
                        ' name, the same frame the flag procedures use.
                        SP.SPCentroCostoCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDCentroDiCosto, e.Label, False)
                    End If


                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.SottoCentroDiCosto
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDCentroDiCosto As Guid = NodoStruttura.Tag.SIDCentroCosto
                    Dim SIDCentroSubCosto As Guid = NodoStruttura.Tag.SIDCentroSubCosto

                    ' This uses the same 3.5.0 split as the cost centre branch: before it, the
                    ' older sub-cost procedure without boolean arguments; from it, the centre
                    ' procedure.
                    If VersioneDatabase < New Version(3, 5, 0) Then
                        SP.SPSubCostoCreaOModifica(NomeServer, NomeDatabase, SIDOrganizzazione, SIDCentroDiCosto, SIDCentroSubCosto, e.Label)
                    Else
                        SP.SPCentroSubCostoCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDCentroDiCosto, SIDCentroSubCosto, e.Label, False)
                    End If

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.SottoSottoCentroDiCosto
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDCentroDiCosto As Guid = NodoStruttura.Tag.SIDCentroCosto
                    Dim SIDCentroSubCosto As Guid = NodoStruttura.Tag.SIDCentroSubCosto
                    Dim SIDCentroSubSubCosto As Guid = NodoStruttura.Tag.SIDCentroSubSubCosto

                    ' This uses the same 3.5.0 split, one level deeper. Both procedures receive
                    ' the full chain of cost centre, sub-centre and sub-sub-centre SIDs.
                    If VersioneDatabase < New Version(3, 5, 0) Then
                        ' Below 3.5.0 the four-SID chain goes without booleans; from 3.5.0 the
                        ' same chain is framed by False on both sides.
                        SP.SPSubSubCostoCreaOModifica(NomeServer, NomeDatabase, SIDOrganizzazione, SIDCentroDiCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, e.Label)
                    Else
                        SP.SPCentroSubSubCostoCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDCentroDiCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, e.Label, False)
                    End If

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Guasto
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDGuasto As Guid = NodoStruttura.Tag.SIDGuasto

                    SP.SPGuastoCreaOModifica(NomeServer, NomeDatabase, SIDOrganizzazione, SIDGuasto, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' Suspensions pass False both before and after the name, unlike the fault, repair
                ' and work-info kinds around them.
                Case TipoNodoAlberoStruttura.Sospensione
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDSospensione As Guid = NodoStruttura.Tag.SIDSospensione

                    SP.SPSospensioneCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDSospensione, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If
                Case TipoNodoAlberoStruttura.Riparazione
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDRiparazione As Guid = NodoStruttura.Tag.SIDRiparazione

                    SP.SPRiparazioneCreaOModifica(NomeServer, NomeDatabase, SIDOrganizzazione, SIDRiparazione, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Tipoworkinfo
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDTipoWorkInfo As Guid = NodoStruttura.Tag.SIDTipoWorkInfo

                    SP.SPTipoWorkInfoCreaOModifica(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoWorkInfo, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.ServizioAccessorio
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDServizioAccessorio As Guid = NodoStruttura.Tag.SIDServizioAccessorio

                    ' Accessory services pass False before the name but nothing after it, a shape
                    ' none of the flag branches share.
                    SP.SPServizioAccessorioCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDServizioAccessorio, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' The plain Flag1 to Flag3 kinds read SIDFlag1 to SIDFlag3 with no suffix and
                ' share the flag argument shape.
                Case TipoNodoAlberoStruttura.Flag1
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag1 As Guid = NodoStruttura.Tag.SIDFlag1

                    SP.SPFlag1CreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFlag1, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag2
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag2 As Guid = NodoStruttura.Tag.SIDFlag2

                    SP.SPFlag2CreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFlag2, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.Flag3
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDFlag3 As Guid = NodoStruttura.Tag.SIDFlag3

                    SP.SPFlag3CreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, SIDFlag3, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If
                Case TipoNodoAlberoStruttura.Coperture

                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    Dim SIDContratto As Guid = NodoStruttura.Tag.SIDContratto
                    Dim SIDCopertura As Guid = NodoStruttura.Tag.SIDCopertura

                    ' The plural Coperture node passes GUID_NULLO as the supplier, where the
                    ' Copertura branch passes Tag.SIDFornitore. So this Tag need not carry a
                    ' supplier SID, only the contract and coverage SIDs.
                    SP.SPCoperturaCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, FunzioniRentador.GUID_NULLO, _
                                                SIDContratto, SIDCopertura, e.Label, False)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                    If SIDCopertura = SIDContratto Then
                        NodoStruttura.Text &= " (" & My.Resources.Predefinita & ")"
                    End If

                ' Contracts are refused, but the coverages listed under them are renamed inline by
                ' the Copertura and Coperture branches.
                Case TipoNodoAlberoStruttura.Contratto
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                Case TipoNodoAlberoStruttura.GruppoDiSupporto
                    Dim SIDOrganizzazione As Guid = NodoStruttura.Tag.SIDOrganizzazione
                    ' Support group Tags use SIDGruppoSupporto, without the Di of the kind's name.
                    Dim SIDGruppoDiSupporto As Guid = NodoStruttura.Tag.SIDGruppoSupporto
                    ' This test is <=, while the hardware model branch uses <. With three-part
                    ' versions, 3.0.0 is saved here but refused for models, and 3.0.1 is refused
                    ' in both.
                    If VersioneDatabase <= New Version(3, 0, 0) Then
                        ' Support groups pass GUID_NULLO for the two SIDs between the organisation
                        ' and the group, and empty strings for the trailing text fields.
                        SP.SPGruppoSupportoCreaOModifica(NomeServer, NomeDatabase, False, SIDOrganizzazione, _
                                                     FunzioniRentador.GUID_NULLO, FunzioniRentador.GUID_NULLO, SIDGruppoDiSupporto, e.Label, False, "", "", "")

                        If SP.ErroreProcedura = True Then
                            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            e.CancelEdit = True
                            Exit Sub
                        End If
                    Else
                        e.CancelEdit = True
                        MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Exit Sub
                    End If

                Case TipoNodoAlberoStruttura.QueryRentadorMacroOrganizzazione
                    ' Query-general nodes are keyed by their own SID alone, with no organisation
                    ' SID. The same holds for the region, technician and flag query branches
                    ' below.
                    Dim SIDCampo As Guid = NodoStruttura.Tag.SIDMacroOrganizzazione

                    SP.SPQueryRentadorMacroOrganizzazioneCreaOModifica(NomeServer, NomeDatabase, False, SIDCampo, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If
                Case TipoNodoAlberoStruttura.QueryRentadorRegione
                    ' Regions read SIDRegione and technicians read SIDTecnico, each as the only
                    ' SID passed to its procedure.
                    Dim SIDCampo As Guid = NodoStruttura.Tag.SIDRegione

                    SP.SPQueryRentadorRegioneCreaOModifica(NomeServer, NomeDatabase, False, SIDCampo, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If
                Case TipoNodoAlberoStruttura.QueryRentadorTecnico
                    Dim SIDCampo As Guid = NodoStruttura.Tag.SIDTecnico

                    SP.SPQueryRentadorTecnicoCreaOModifica(NomeServer, NomeDatabase, False, SIDCampo, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If
                ' Three kinds share this branch and all read SIDQGFlag1, so CategoriaFlag and
                ' QGFlag1 Tags must expose that member too. Each of them saves through the first
                ' query flag procedure.
                Case TipoNodoAlberoStruttura.QueryRentadorFlag1, TipoNodoAlberoStruttura.CategoriaFlag, TipoNodoAlberoStruttura.QGFlag1
                    Dim SIDCampo As Guid = NodoStruttura.Tag.SIDQGFlag1

                    SP.SPQueryRentadorFlag1CreaOModifica(NomeServer, NomeDatabase, False, SIDCampo, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' QGFlag2 nodes save through the second query flag procedure and need SIDQGFlag2
                ' in their Tag.
                Case TipoNodoAlberoStruttura.QueryRentadorFlag2, TipoNodoAlberoStruttura.QGFlag2
                    Dim SIDCampo As Guid = NodoStruttura.Tag.SIDQGFlag2

                    SP.SPQueryRentadorFlag2CreaOModifica(NomeServer, NomeDatabase, False, SIDCampo, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If
                ' CategoriaAssetPerSerialNumber is saved through the third query flag procedure,
                ' so its Tag must expose SIDQGFlag3.
                Case TipoNodoAlberoStruttura.QueryRentadorFlag3, TipoNodoAlberoStruttura.CategoriaAssetPerSerialNumber
                    Dim SIDCampo As Guid = NodoStruttura.Tag.SIDQGFlag3

                    SP.SPQueryRentadorFlag3CreaOModifica(NomeServer, NomeDatabase, False, SIDCampo, e.Label)

                    If SP.ErroreProcedura = True Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        e.CancelEdit = True
                        Exit Sub
                    End If

                ' TipoSupporto through TipoModello are all refused the same way, with the
                ' Properties warning.
                Case TipoNodoAlberoStruttura.TipoSupporto
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                Case TipoNodoAlberoStruttura.Stato
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                Case TipoNodoAlberoStruttura.GruppoServizioModello
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                Case TipoNodoAlberoStruttura.GruppoTagModello
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                Case TipoNodoAlberoStruttura.Classificazioni
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub

                ' Each of these refusals ends the handler before any SID is read, so their Tags
                ' need only the four common members.
                Case TipoNodoAlberoStruttura.OSFamiglia
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                Case TipoNodoAlberoStruttura.ModelloDelServizio
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                Case TipoNodoAlberoStruttura.TipoModello
                    e.CancelEdit = True
                    MsgBox(My.Resources.Impossibile_rinominare_l_oggetto_in_questo_modo_Provare_selezionando_Proprietà_dal_menù_automatico, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit Sub
                ' Node types not listed are cancelled without any message. A new node type stays
                ' non-renamable in place until it gets its own Case.
                Case Else
                    ' Root server nodes, whose Tags the loader builds from the Server kinds, have
                    ' no Case of their own here. Their label edits land in this branch and are
                    ' dropped without a message.
                    e.CancelEdit = True
            End Select


        End If
    End Sub

End Class
