' Acts on the node selected in the Albero tree: it shows the properties of the item the node
' stands for or deletes that item, and adds three listing routines that reuse another version's
' routine. Both commands read server, database, database version, node kind and SIDs from the
' node's Tag through late binding. Properties dispatch on kind and then on version to a dialog, a
' chart routine or a host event, and write a changed description or icon back through two helpers.
' Deletion picks a procedure bound to one SP instance and lets query-tree groups override that
' choice. It then asks for confirmation, runs the procedure and reads the outcome from that same
' instance.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits UserControl

    ''' <summary>
    ''' Properties of the selected node (menu item Proprietà, double-click, Enter), by node kind:
    ''' the property form of the item for the node's database version, or, on log, mail, print-page
    ''' and web-connector nodes, the event that asks the host window for its list or designer.
    ''' Kinds with nothing to show do nothing.
    ''' </summary>
    Friend Sub NodoAlberoMostraProprietà()
        ' Albero.SelectedNode is Nothing when no node is selected, so the command returns at once
        ' and opens no dialog.
        Dim Nodo As TreeNode = Albero.SelectedNode
        If Nodo Is Nothing Then Exit Sub
        ' Tag is typed Object, so every member read below is resolved at run time. Each node
        ' kind's tag must expose NomeServer, NomeDataBase, VersioneDataBase and TipoNodo, or the
        ' late-bound read throws MissingMemberException before any dialog opens.
        Dim Tag As Object = Nodo.Tag
        Dim NomeServer As String = Tag.NomeServer
        Dim NomeDataBase As String = Tag.NomeDataBase
        Dim Versione As Version = Tag.VersioneDataBase
        ' Descrizione starts as the node's current label. The dialogs that take it are followed by
        ' Nodo.Text = Descrizione only when they return True, so the label changes only on a
        ' confirmed edit and takes whatever text is left in the variable.
        Dim Descrizione As String = Nodo.Text

        ' TipoNodo comes back late-bound and is converted to the enum; a kind that matches none of
        ' the Case lists leaves the Select without doing anything.
        Select Case CType(Tag.TipoNodo, TipoNodoAlberoStruttura)

            ' The root of a connection: its properties show the error kept from the connection attempt.
            Case TipoNodoAlberoStruttura.ServerAggiornato, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy,
                 TipoNodoAlberoStruttura.ServerNonSupportato, TipoNodoAlberoStruttura.ServerInaccessibile
                ' Connection roots split only at 3.5.0: a 3.0.3 database gets the 250 form, while
                ' 3.5.0 and later get the 350 one. Both receive the node, the kept connection
                ' error and the short date format, and nothing here changes the node afterwards.
                If Versione < New Version(3, 5, 0) Then
                    Call New FormProprietàConnessione250().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.ErroreConnessione, Nodo, FormatoDataBreve_internal)
                Else
                    Call New FormProprietàConnessione350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.ErroreConnessione, Nodo, FormatoDataBreve_internal)
                End If

            Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250
                ' Tests run from newest down, so each version lands in exactly one band: 3.5.1
                ' takes the 350 form, 3.0.2 the 300 form, 2.5.0 the 250 form. Only the two older
                ' forms receive the version and the long date-time format.
                If Versione >= New Version(3, 5, 0) Then
                    Call New FormProprietàOrganizzazione350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione)
                ElseIf Versione >= New Version(3, 0, 0) Then
                    Call New FormProprietàOrganizzazione300().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Tag.SIDOrganizzazione, FormatoDataOraLunga_internal)
                Else
                    Call New FormProprietàOrganizzazione250().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Tag.SIDOrganizzazione, FormatoDataOraLunga_internal)
                End If

            Case TipoNodoAlberoStruttura.Postazione, TipoNodoAlberoStruttura.Postazione300, TipoNodoAlberoStruttura.NodoPostazione, TipoNodoAlberoStruttura.PostazioneDinamica
                ' Select Case takes the first matching arm: below 3.0.0, exactly 3.0.0, exactly
                ' 3.0.1, 3.0.2 through 3.0.3 inclusive, exactly 3.5.0, and Case Else for the rest.
                ' Case Else is not only 3.5.1 and later: a 3.0.4 or 3.1.0 database also falls
                ' there and gets the 351 form.
                Select Case Versione
                    Case Is < New Version(3, 0, 0)
                        ' The 250 and 300 forms take the full location chain (organisation, area,
                        ' site, building, floor, room, workstation) and report a confirmed edit by
                        ' returning True.
                        If New FormProprietàPostazione250().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding, Tag.SIDPiano, Tag.SIDRoom, Tag.SIDPostazione, Descrizione) Then Nodo.Text = Descrizione
                    Case New Version(3, 0, 0)
                        If New FormProprietàPostazione300().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding, Tag.SIDPiano, Tag.SIDRoom, Tag.SIDPostazione, Descrizione) Then Nodo.Text = Descrizione
                    Case New Version(3, 0, 1)
                        ' The 3.0.1 sheet gets the node itself and no description, and its return
                        ' value is ignored, so this method changes nothing on the node for 3.0.1.
                        Call New FormSchedaPostazione301().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding, Tag.SIDPiano, Tag.SIDRoom, Tag.SIDPostazione, Nodo)
                    Case New Version(3, 0, 2) To New Version(3, 0, 3)
                        ' The 3.0.2 sheet is kept in a variable because the new label is read from
                        ' its DescrizionePostazione property after the dialog, not from
                        ' Descrizione.
                        Dim Scheda As New FormSchedaPostazione302
                        If Scheda.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding, Tag.SIDPiano, Tag.SIDRoom, Tag.SIDPostazione) Then Nodo.Text = Scheda.DescrizionePostazione
                    Case New Version(3, 5, 0)
                        ' From 3.5.0 the form receives this control and the node instead of the
                        ' SID chain, and nothing is updated here afterwards.
                        Call New FormProprietàPostazione350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Me, Nodo)
                    Case Else
                        Call New FormProprietàPostazione351().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Me, Nodo)
                End Select

            Case TipoNodoAlberoStruttura.Fornitore, TipoNodoAlberoStruttura.FORNITORE, TipoNodoAlberoStruttura.NodoFornitore
                ' Suppliers have a single form whatever the version; a True result puts the edited
                ' description on the node.
                If New FormProprietàFornitore350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDFornitore, Descrizione) Then Nodo.Text = Descrizione

            Case TipoNodoAlberoStruttura.Contratto, TipoNodoAlberoStruttura.NodoContratto, TipoNodoAlberoStruttura.ContrattoPredefinito
                ' Modificato gathers the result of whichever version branch runs, so the label
                ' update after the Select is written once for all five forms.
                Dim Modificato As Boolean
                Select Case Versione
                    Case Is < New Version(3, 0, 0)
                        ' Before 3.5.0 each contract form is keyed by organisation and contract
                        ' SID only.
                        Modificato = New FormProprietàContratto250().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDContratto, Descrizione)
                    Case New Version(3, 0, 0)
                        Modificato = New FormProprietàContratto300().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDContratto, Descrizione)
                    Case New Version(3, 0, 1)
                        Modificato = New FormProprietàContratto301().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDContratto, Descrizione)
                    Case New Version(3, 0, 2) To New Version(3, 0, 3)
                        Modificato = New FormProprietàContratto302().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDContratto, Descrizione)
                    Case Else
                        ' Case Else here covers every version from 3.0.4 up, 3.5.x included; only
                        ' this form also receives the supplier SID.
                        Modificato = New FormProprietàContratto350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDFornitore, Tag.SIDContratto, Descrizione, False)
                End Select
                If Modificato Then Nodo.Text = Descrizione

            Case TipoNodoAlberoStruttura.Copertura, TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo, TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo350
                ' Below 3.5.0 the coverage form gets no supplier SID, from 3.5.0 it does. Neither
                ' result is used, so the node label never changes for a coverage.
                If Versione < New Version(3, 5, 0) Then
                    Call New FormProprietàTipoCopertura250().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDContratto, Tag.SIDCopertura)
                Else
                    Call New FormProprietàTipoCopertura350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDFornitore, Tag.SIDContratto, Tag.SIDCopertura)
                End If

            Case TipoNodoAlberoStruttura.Priorità, TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA, TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITAPREDEFINITA
                ' Priorities follow the same split by supplier SID, but here a True result does
                ' update the label.
                If Versione < New Version(3, 5, 0) Then
                    If New FormProprietàTipoPriorità250().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDContratto, Tag.SIDPriorità, Descrizione) Then Nodo.Text = Descrizione
                Else
                    If New FormProprietàTipoPriorità350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDFornitore, Tag.SIDContratto, Tag.SIDPriorità, Descrizione) Then Nodo.Text = Descrizione
                End If

            Case TipoNodoAlberoStruttura.TNAS_Hardware, TipoNodoAlberoStruttura.Device, TipoNodoAlberoStruttura.HardwarePerOrganizzazionePerGruppoDiServiziPerServizioEnterprisePerGruppoDiOggetti
                ' The pre-3.5 hardware form is the 302 one, so every older version, 2.5.0
                ' included, opens it and passes the version as an argument.
                If Versione < New Version(3, 5, 0) Then
                    Call New FormProprietàOggettoHardware302().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Me, Nodo)
                Else
                    Call New FormProprietàOggettoHardware350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Me, Nodo)
                End If

            ' Support groups with their two grouping levels and operators, enterprise services, ticket kinds.
            Case TipoNodoAlberoStruttura.GruppoSupporto
                ' Before 3.5.0 a support group is passed by organisation and group SID alone; from
                ' 3.5.0 the two grouping-level SIDs are passed as well.
                If Versione < New Version(3, 5, 0) Then
                    If New FormProprietàGruppoSupporto301().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Tag.SIDOrganizzazione, Tag.SIDGruppoSupporto, Descrizione) Then Nodo.Text = Descrizione
                Else
                    ' EMail and Telefono only fill the 350 form's parameter list; whatever the
                    ' form leaves in them is dropped when this Case ends.
                    Dim EMail As String = "", Telefono As String = ""
                    If New FormProprietàGruppoSupporto350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Tag.SIDTipoGruppoSupporto2, Tag.SIDGruppoSupporto, Descrizione, EMail, Telefono) Then Nodo.Text = Descrizione
                End If
            ' Both grouping levels use one form class with a separate entry point per level; level
            ' 2 also needs its level-1 SID.
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto1
                If New FormProprietàTipoGruppoSupporto350().ShowDialogConDatiTipoGruppoSupporto1(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Descrizione) Then Nodo.Text = Descrizione
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto2
                If New FormProprietàTipoGruppoSupporto350().ShowDialogConDatiTipoGruppoSupporto2(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Tag.SIDTipoGruppoSupporto2, Descrizione) Then Nodo.Text = Descrizione
            Case TipoNodoAlberoStruttura.Operatore
                ' Operators are passed by SIDOperatore before 3.5.0 and by the NT SID string from
                ' 3.5.0; both forms get the node, and no result is used here.
                If Versione < New Version(3, 5, 0) Then
                    Call New FormOperatoriProprietàOperatore300().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Nodo, Tag.SIDOrganizzazione, Tag.SIDGruppoSupporto, Tag.SIDOperatore)
                Else
                    Call New FormOperatoriProprietàOperatore350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Nodo, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Tag.SIDTipoGruppoSupporto2, Tag.SIDGruppoSupporto, Tag.StringaSIDOperatoreNT)
                End If
            Case TipoNodoAlberoStruttura.ServizioEnterprise
                If Versione < New Version(3, 5, 0) Then
                    ' Before 3.5.0 the service form also receives the version and the long date
                    ' format.
                    If New FormProprietàServizioEnterprise302().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Tag.SIDOrganizzazione, Tag.SIDGruppoDiServizi, Tag.SIDServizioEnterprise, Descrizione, FormatoDataLunga_internal) Then Nodo.Text = Descrizione
                Else
                    If New FormProprietàServizioEnterprise350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDGruppoDiServizi, Tag.SIDServizioEnterprise, Descrizione) Then Nodo.Text = Descrizione
                End If
            Case TipoNodoAlberoStruttura.NodoTipoTicket
                ' VB evaluates arguments left to right, so the third argument reads Descrizione
                ' after the dialog has returned the icon index and may have changed the text; the
                ' helper then applies both.
                MostraIconaEDescrizione(Nodo, New FormProprietàTipoChiamata().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDTipoChiamata, Nodo, Descrizione), Descrizione)

            ' Chart nodes open the backlog, service-level or rating chart of their object (the host
            ' draws it), through the chart routine of the database's version.
            Case TipoNodoAlberoStruttura.GrafSupportoBackLog, TipoNodoAlberoStruttura.Backlog, TipoNodoAlberoStruttura.GraficoBackLog,
                 TipoNodoAlberoStruttura.GraficoBacklogMasterTipoGruppoSupporto1, TipoNodoAlberoStruttura.GraficoBacklogInterventiRichiesti, TipoNodoAlberoStruttura.OperatoreGraficoBacklogGruppo,
                 TipoNodoAlberoStruttura.OperatoreGraficoBacklogOrganizzazione, TipoNodoAlberoStruttura.GraficoBacklogForniture, TipoNodoAlberoStruttura.GraficoBacklogOperatore,
                 TipoNodoAlberoStruttura.GraficoBacklogOperatoreInOrganizzazione
                ' Backlog charts have two routines split at 3.5.0; they take no arguments here.
                If Versione < New Version(3, 5, 0) Then MostraGraficoBacklogChiamate250() Else MostraGraficoBacklogChiamate350()
            Case TipoNodoAlberoStruttura.GrafSupportoSLA, TipoNodoAlberoStruttura.SLA, TipoNodoAlberoStruttura.GraficoSLA,
                 TipoNodoAlberoStruttura.GraficoSLAMasterTipoGruppoSupporto1, TipoNodoAlberoStruttura.GraficoSLAInterventiRichiesti, TipoNodoAlberoStruttura.OperatoreGraficoSLAGruppo,
                 TipoNodoAlberoStruttura.OperatoreGraficoSLAOrganizzazione, TipoNodoAlberoStruttura.GraficoSLATrend, TipoNodoAlberoStruttura.GraficoSOLOperatore,
                 TipoNodoAlberoStruttura.GraficoSOLOperatoreInOrganizzazione
                ' SLA charts have three routines: below 3.0.0, from 3.0.0 up to but not including
                ' 3.5.0, and from 3.5.0 on. For example, 3.0.3 takes the 300 routine.
                If Versione < New Version(3, 0, 0) Then
                    MostraGraficoSLAChiamate250()
                ElseIf Versione < New Version(3, 5, 0) Then
                    MostraGraficoSLAChiamate300()
                Else
                    MostraGraficoSLAChiamate350()
                End If
            Case TipoNodoAlberoStruttura.GrafSupportoVal, TipoNodoAlberoStruttura.Valutazione, TipoNodoAlberoStruttura.GraficoValutazione,
                 TipoNodoAlberoStruttura.GraficoValutazioneMasterTipoGruppoSupporto1, TipoNodoAlberoStruttura.GraficoValutazioneInterventiRichiesti, TipoNodoAlberoStruttura.OperatoreGraficoValutazioneGruppo,
                 TipoNodoAlberoStruttura.OperatoreGraficoValutazioneOrganizzazione, TipoNodoAlberoStruttura.GraficoOrganizzazioneValutazioni
                ' Rating charts call the 350 routine for every version, older databases included.
                MostraGraficoValutazioneChiamate350()

            ' Types of problem, solution and operating plan, three levels each: the level is the node's.
            Case TipoNodoAlberoStruttura.TipoProblema1, TipoNodoAlberoStruttura.TipoProblema2, TipoNodoAlberoStruttura.TipoProblema3
                Dim Errore As Boolean, StringaErrore As String = ""
                ' AzioneModifica turns the node's kind into the level to edit, so TipoProblema2
                ' gives MODIFICA_LIVELLO_2. The form reports a load failure through Errore and
                ' StringaErrore, and the helper shows either that failure or the new label.
                Call New FormProprietàTipoProblema().ShowDialogConDati(AzioneModifica(Tag.TipoNodo, TipoNodoAlberoStruttura.TipoProblema1, TipoNodoAlberoStruttura.TipoProblema2), NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDTipoProblema1, Tag.SIDTipoProblema2, Tag.SIDTipoProblema3, Descrizione, Errore, StringaErrore)
                MostraDescrizioneOErrore(Nodo, Descrizione, Errore, StringaErrore)
            Case TipoNodoAlberoStruttura.TipoSoluzione1, TipoNodoAlberoStruttura.TipoSoluzione2, TipoNodoAlberoStruttura.TipoSoluzione3
                Dim Errore As Boolean, StringaErrore As String = ""
                Call New FormProprietàTipoSoluzione().ShowDialogConDati(AzioneModifica(Tag.TipoNodo, TipoNodoAlberoStruttura.TipoSoluzione1, TipoNodoAlberoStruttura.TipoSoluzione2), NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDTipoSoluzione1, Tag.SIDTipoSoluzione2, Tag.SIDTipoSoluzione3, Descrizione, FormatoDataOraLunga_internal, Errore, StringaErrore)
                MostraDescrizioneOErrore(Nodo, Descrizione, Errore, StringaErrore)
            ' TipoPianoOperativo3_350 equals neither level argument, so AzioneModifica maps it to
            ' level 3, just like TipoPianoOperativo3.
            Case TipoNodoAlberoStruttura.TipoPianoOperativo1, TipoNodoAlberoStruttura.TipoPianoOperativo2, TipoNodoAlberoStruttura.TipoPianoOperativo3, TipoNodoAlberoStruttura.TipoPianoOperativo3_350
                Dim Errore As Boolean, StringaErrore As String = ""
                Call New FormProprietàTipoPianoOperativo().ShowDialogConDati(AzioneModifica(Tag.TipoNodo, TipoNodoAlberoStruttura.TipoPianoOperativo1, TipoNodoAlberoStruttura.TipoPianoOperativo2), NomeServer, NomeDataBase, ConnectionTimeOut_internal, Tag.SIDOrganizzazione, Tag.SIDTipoPianoOperativo1, Tag.SIDTipoPianoOperativo2, Tag.SIDTipoPianoOperativo3, Descrizione, FormatoDataOraLunga_internal, Errore, StringaErrore)
                MostraDescrizioneOErrore(Nodo, Descrizione, Errore, StringaErrore)

            ' These forms return the node's icon; the new description and icon go on the node.
            Case TipoNodoAlberoStruttura.TipoHardware
                ' The hardware-type and workstation-type forms get the node and return the icon
                ' index that the helper puts on it.
                MostraIconaEDescrizione(Nodo, New FormProprietàTipoHardware().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Nodo, Tag.SIDOrganizzazione, Tag.SIDTipoHardware, Descrizione), Descrizione)
            Case TipoNodoAlberoStruttura.TipoPostazione
                MostraIconaEDescrizione(Nodo, New FormProprietàTipoPostazione().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Nodo, Tag.SIDOrganizzazione, Tag.SIDTipoPostazione, Descrizione), Descrizione)
            Case TipoNodoAlberoStruttura.EstensioneFile
                ' An extension node is keyed by its extension string, which also serves as the
                ' text the helper writes back.
                Dim Estensione As String = Tag.EstensioneFile
                MostraIconaEDescrizione(Nodo, New FormProprietàEstensioneFile().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Nodo, Estensione), Estensione)

            Case TipoNodoAlberoStruttura.SOFTWARE_PROVIDER
                ' Software providers and driver classes are keyed by their name string rather than
                ' a SID, and they receive the version and the node.
                If New FormProprietàSoftwareProvider().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Nodo, Tag.SoftwareProvider, Descrizione) Then Nodo.Text = Descrizione
            Case TipoNodoAlberoStruttura.DriverClass
                If New FormProprietàDriverClass().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Nodo, Tag.DriverClass, Descrizione) Then Nodo.Text = Descrizione

            Case TipoNodoAlberoStruttura.ModuliStampaDDT, TipoNodoAlberoStruttura.ModuliStampaEtichette, TipoNodoAlberoStruttura.ModuliStampaFatturaPA,
                 TipoNodoAlberoStruttura.ModuliStampaFatturaVendita, TipoNodoAlberoStruttura.ModuliStampaFattureAcquisto, TipoNodoAlberoStruttura.ModuliStampaGenerici,
                 TipoNodoAlberoStruttura.ModuliStampaSconosciuto, TipoNodoAlberoStruttura.ModuloStampaBollaEntrataMerce, TipoNodoAlberoStruttura.ModuloStampaBollaUscitaMerce,
                 TipoNodoAlberoStruttura.ModuloStampaDocumentoEntrataMerce, TipoNodoAlberoStruttura.ModuloStampaDocumentoUscitaMerce, TipoNodoAlberoStruttura.ModuloStampaListaDiCarico,
                 TipoNodoAlberoStruttura.ModuloStampaPrimaNota, TipoNodoAlberoStruttura.ModuloStampaSottoConto
                ' Every print-module kind opens the same form, keyed by organisation and module
                ' SID.
                If New FormProprietàModuloStampa().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Tag.SIDOrganizzazione, Tag.SIDModuloStampa, Descrizione) Then Nodo.Text = Descrizione

            ' A page of a print module opens in the page designer of the host window.
            Case TipoNodoAlberoStruttura.PAGINA_BolleStampa, TipoNodoAlberoStruttura.PAGINA_ModuliStampaFatture, TipoNodoAlberoStruttura.PAGINA_OfferteStampa,
                 TipoNodoAlberoStruttura.PAGINA_OrdiniClientiStampa, TipoNodoAlberoStruttura.PAGINA_OrdiniFornitoriStampa, TipoNodoAlberoStruttura.PAGINA_PreventiviStampa,
                 TipoNodoAlberoStruttura.PAGINA_Report
                ' The parent node's label is passed as the module's, so a page node needs a
                ' parent: at the root Parent is Nothing and this read throws.
                RaiseEvent RichiestaModificaModuloStampaPagina(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione, Tag.SIDOrganizzazione, Tag.SIDModuloStampa, Tag.SIDPagina, Nodo.Parent.Text, Nodo.Text)

            ' Mail branch of the Tools folder (Asset.CaricaStrumentiGlobali).
            Case TipoNodoAlberoStruttura.ConfigurazioneEmail
                ' Mail server settings split at 3.5.0; only the older form receives the version.
                If Versione < New Version(3, 5, 0) Then
                    Call New FormProprietàEMailServer300().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, Versione)
                Else
                    Call New FormProprietàEMailServer350().ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal)
                End If
            Case TipoNodoAlberoStruttura.ConfigurazioneEventiTrigger
                ' The template list and the two logs are shown by the host. This control supplies
                ' only connection data and, for the logs, the SQL text and a localised title.
                RaiseEvent RichiestaElencoTemplateMail(NomeServer, NomeDataBase, ConnectionTimeOut_internal)
            Case TipoNodoAlberoStruttura.LogEmailErrori
                ' The host receives a count query and a row query over the same table, with rows
                ' listed newest error first.
                RaiseEvent RichiestaLogErroriMail(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                    "select count(*) from ConfigurazioneMailLogErrori",
                    "select DataErrore, DescrizioneEvento from ConfigurazioneMailLogErrori order by DataErrore desc",
                    My.Resources.Log_errori)
            Case TipoNodoAlberoStruttura.LogEmailInviate
                ' Sent mail follows the same pattern; its rows come newest first by
                ' DataOraCreazione.
                RaiseEvent RichiestaPostaInviata(NomeServer, NomeDataBase, ConnectionTimeOut_internal,
                    "select count(*) from ConfigurazioneMailPostaInviata",
                    "select GUIDConnettore, DataOraCreazione, GUIDMessaggio, IndirizzoTO, IndirizzoCC, IndirizzoCCN, OggettoMail, TestoMail," &
                    " SwInviaComeHTML, DataOraUltimoInvio, SwMessaggioInviato, StringaErrore from ConfigurazioneMailPostaInviata order by DataOraCreazione desc",
                    My.Resources.Posta_inviata)

            ' Update log of a connector: the rows of AggiornamentoLog written by that connector
            ' (by NT service name up to 3.0.x, by connector GUID from 3.5.0).
            Case TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_LANLERIX_LOG_AGGIORNAMENTO, TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_MICROSOFT_LOG_AGGIORNAMENTO,
                 TipoNodoAlberoStruttura.LogAggiornamento250, TipoNodoAlberoStruttura.LogAggiornamento250MicrosoftSCCM,
                 TipoNodoAlberoStruttura.Connector350ConLogAggiornamento, TipoNodoAlberoStruttura.ConnectorRALBETOLogAggiornamento, TipoNodoAlberoStruttura.Connector350LogAggiornamento,
                 TipoNodoAlberoStruttura.Nodo_cartella_Log_LanleRix_LanleRixCon_350, TipoNodoAlberoStruttura.Nodo_cartella_Log_Microsot_RALBETO_350, TipoNodoAlberoStruttura.Nodo_cartella_Log_open_350
                ' The connector server name is trimmed once and used in the title, the filter and
                ' the events, so all three see the same text.
                Dim ServerConnettore As String = Trim(Tag.NomeServerConnettore)
                Dim Titolo As String = My.Resources.Log_aggiornamento & " - " & ServerConnettore
                Dim Filtro As String
                ' Below 3.5.0 the rows are selected by server and NT service name, from 3.5.0 by
                ' connector GUID and server. Single quotes are doubled inside the literals, so a
                ' server named SRV'A becomes 'SRV''A'.
                If Versione < New Version(3, 5, 0) Then
                    Filtro = " from AggiornamentoLog where NomeServerConnettore = '" & ServerConnettore.Replace("'", "''") & "' and NomeServizioNT = '" & Trim(Tag.NomeServizioNT).Replace("'", "''") & "'"
                Else
                    ' The GUID's string form goes between quotes without any doubling.
                    Filtro = " from AggiornamentoLog where GUIDConnettore = '" & Tag.GUIDConnettore.ToString & "' and NomeServerConnettore = '" & ServerConnettore.Replace("'", "''") & "'"
                End If
                ' The count and row queries share Filtro, so the count the host gets covers the
                ' same rows it will list.
                Dim Conta As String = "select count(*)" & Filtro
                ' suser_sname turns the stored SID into a login name on the SQL Server side; rows
                ' come in NumeroRiga order.
                Dim Righe As String = "select NumeroRiga, DataRiga, CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, suser_sname(SIDOperatore)" & Filtro & " order by NumeroRiga"
                ' This is the same query without TipoOggetto and NomeOggetto, sent for RALBETO and
                ' open connectors.
                Dim RigheSenzaOggetto As String = "select NumeroRiga, DataRiga, CodiceRiga, RigaLog, suser_sname(SIDOperatore)" & Filtro & " order by NumeroRiga"
                ' The connector kind, another late-bound tag value, chooses the event. A kind
                ' outside the three raises nothing, and the queries built above go unused. Only
                ' the LanleRix connector gets the object columns.
                Select Case CType(Tag.TipoConnettoreAggiornamento, TipoConnettoreAggiornamento)
                    Case TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                        If Versione < New Version(3, 5, 0) Then
                            ' Events before 3.5.0 pass the NT service name; the 3.5.0 events pass
                            ' the connector GUID first instead.
                            RaiseEvent RichiestaLogConnettoreLanlerix250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, ServerConnettore, Trim(Tag.NomeServizioNT), Conta, Righe, Titolo)
                        Else
                            RaiseEvent RichiestaLogConnettoreLanlerix350(Tag.GUIDConnettore, NomeServer, NomeDataBase, ConnectionTimeOut_internal, ServerConnettore, Conta, Righe, Titolo)
                        End If
                    Case TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                        If Versione < New Version(3, 5, 0) Then
                            RaiseEvent RichiestaLogConnettoreRALBETO250(NomeServer, NomeDataBase, ConnectionTimeOut_internal, ServerConnettore, Trim(Tag.NomeServizioNT), Conta, RigheSenzaOggetto, Titolo)
                        Else
                            RaiseEvent RichiestaLogConnettoreRALBETO350(Tag.GUIDConnettore, NomeServer, NomeDataBase, ConnectionTimeOut_internal, ServerConnettore, Conta, RigheSenzaOggetto, Titolo)
                        End If
                    Case TipoConnettoreAggiornamento.CONNETTORE_OPEN
                        ' The open connector has one event for every version and always passes the
                        ' GUID.
                        RaiseEvent RichiestaLogConnettoreOpen(Tag.GUIDConnettore, NomeServer, NomeDataBase, ConnectionTimeOut_internal, ServerConnettore, Conta, RigheSenzaOggetto, Titolo)
                End Select

            ' The web connector is a site on its server: the host opens it.
            Case TipoNodoAlberoStruttura.ROOT_LOGIXWEB_CONNECTOR, TipoNodoAlberoStruttura.ConnettoreLanleRixWeb, TipoNodoAlberoStruttura.Nodo_connettore_LanleRixWeb_350
                RaiseEvent RichiestaPartenzaWebConnector("http://" & Trim(Tag.NomeServerConnettore) & "/")

        End Select
    End Sub

    ''' <summary>
    ''' The edit action of a three-level type for the node's own level.
    ''' </summary>
    Private Shared Function AzioneModifica(ByVal Tipo As TipoNodoAlberoStruttura, ByVal Livello1 As TipoNodoAlberoStruttura, ByVal Livello2 As TipoNodoAlberoStruttura) As TipoAzioneControllo
        ' Only the two given kinds are tested; anything else, the 350 variant of level 3 included,
        ' is treated as level 3, so TipoSoluzione3 gives MODIFICA_LIVELLO_3.
        If Tipo = Livello1 Then Return TipoAzioneControllo.MODIFICA_LIVELLO_1
        If Tipo = Livello2 Then Return TipoAzioneControllo.MODIFICA_LIVELLO_2
        Return TipoAzioneControllo.MODIFICA_LIVELLO_3
    End Function

    ''' <summary>
    ''' After a three-level type's properties: the reason the data could not be loaded, as the Nuovo
    ''' command shows it, or the saved description on the node.
    ''' </summary>
    Private Shared Sub MostraDescrizioneOErrore(ByVal Nodo As TreeNode, ByVal Descrizione As String, ByVal Errore As Boolean, ByVal StringaErrore As String)
        ' An error wins: the message box shows and the label stays as it was, even if a
        ' description came back.
        If Errore Then
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        ElseIf Descrizione <> "" Then
            ' An empty description also leaves the label unchanged, so the node is never given an
            ' empty label here.
            Nodo.Text = Descrizione
        End If
    End Sub

    ''' <summary>
    ''' Puts on the node the icon a property form returned (kept in Tag.TipoIcona as well) and the
    ''' description it set.
    ''' </summary>
    Private Sub MostraIconaEDescrizione(ByVal Nodo As TreeNode, ByVal Icona As Integer, ByVal Descrizione As String)
        ' Empty text is skipped, but the icon below is applied whatever the form returned.
        If Descrizione <> "" Then Nodo.Text = Descrizione
        ' The icon index is written into the late-bound tag as well, so the node's data and its
        ' picture carry the same value.
        Nodo.Tag.TipoIcona = Icona
        ' Both image indexes are set so the node shows the same icon whether or not it is
        ' selected.
        Nodo.ImageIndex = Icona
        Nodo.SelectedImageIndex = Icona
    End Sub

    ''' <summary>
    ''' Deletes the item behind the selected node (menu item Elimina, Delete key): asks for
    ''' confirmation, calls the item's delete procedure, shows the procedure's outcome and removes
    ''' the node only when the procedure reported no error. Kinds without a delete procedure do
    ''' nothing.
    ''' </summary>
    Friend Sub NodoAlberoElimina()
        ' As in the properties command, no selection means no prompt and no database call.
        Dim Nodo As TreeNode = Albero.SelectedNode
        If Nodo Is Nothing Then Exit Sub
        Dim Tag As Object = Nodo.Tag
        Dim NomeServer As String = Tag.NomeServer
        Dim NomeDataBase As String = Tag.NomeDataBase
        Dim Versione As Version = Tag.VersioneDataBase
        ' One SP instance is captured by every lambda below, so the ErroreProcedura and
        ' DescrizioneErrore read after Elimina() describe exactly the call that ran.
        Dim Procedure As New SP(ConnectionTimeOut_internal)
        ' Elimina stays Nothing for kinds with no delete procedure and for folders whose item SID
        ' is null; the method then returns before asking anything.
        Dim Elimina As Action = Nothing
        ' Operators of 3.5 carry their NT SID as the string BinaryToSQLString made of it (none: empty).
        Dim SIDOperatoreNT As Byte() = ModuliComuni_internal.StringToBinary(Tag.StringaSIDOperatoreNT)

        ' Each Case only stores a Sub lambda; nothing reaches the database until Elimina() runs
        ' after confirmation, and the lambda reads the tag's SIDs at that moment. The SIDs passed
        ' run from the organisation down the item's chain, so a room gets organisation, area,
        ' site, building, floor and room.
        Select Case CType(Tag.TipoNodo, TipoNodoAlberoStruttura)
            Case TipoNodoAlberoStruttura.Area
                Elimina = Sub() Procedure.SPAreaElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDArea)
            Case TipoNodoAlberoStruttura.Sito
                Elimina = Sub() Procedure.SPSitoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito)
            Case TipoNodoAlberoStruttura.Building
                Elimina = Sub() Procedure.SPBuildingElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding)
            Case TipoNodoAlberoStruttura.Piano
                Elimina = Sub() Procedure.SPPianoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding, Tag.SIDPiano)
            Case TipoNodoAlberoStruttura.Room
                Elimina = Sub() Procedure.SPRoomElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding, Tag.SIDPiano, Tag.SIDRoom)
            Case TipoNodoAlberoStruttura.Postazione, TipoNodoAlberoStruttura.Postazione300, TipoNodoAlberoStruttura.NodoPostazione, TipoNodoAlberoStruttura.PostazioneDinamica
                Elimina = Sub() Procedure.SPPostazioneElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDArea, Tag.SIDSito, Tag.SIDBuilding, Tag.SIDPiano, Tag.SIDRoom, Tag.SIDPostazione)
            Case TipoNodoAlberoStruttura.TNAS_Hardware, TipoNodoAlberoStruttura.Device, TipoNodoAlberoStruttura.HardwarePerOrganizzazionePerGruppoDiServiziPerServizioEnterprisePerGruppoDiOggetti
                ' Hardware is deleted by organisation and hardware SID only, whatever the branch
                ' of the tree that shows it.
                Elimina = Sub() Procedure.SPHardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDHardware)
            Case TipoNodoAlberoStruttura.Fornitore, TipoNodoAlberoStruttura.FORNITORE, TipoNodoAlberoStruttura.NodoFornitore
                Elimina = Sub() Procedure.SPFornitoreElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFornitore)
            Case TipoNodoAlberoStruttura.Contratto, TipoNodoAlberoStruttura.NodoContratto, TipoNodoAlberoStruttura.ContrattoPredefinito
                Elimina = Sub() Procedure.SPContrattoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFornitore, Tag.SIDContratto)
            Case TipoNodoAlberoStruttura.Copertura, TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo, TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo350
                Elimina = Sub() Procedure.SPCoperturaElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFornitore, Tag.SIDContratto, Tag.SIDCopertura)
            Case TipoNodoAlberoStruttura.Priorità, TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA, TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITAPREDEFINITA
                Elimina = Sub() Procedure.SPPrioritàElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFornitore, Tag.SIDContratto, Tag.SIDPriorità)
            Case TipoNodoAlberoStruttura.GruppoSupporto
                Elimina = Sub() Procedure.SPGruppoSupportoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Tag.SIDTipoGruppoSupporto2, Tag.SIDGruppoSupporto)
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto1
                Elimina = Sub() Procedure.SPTipoGruppoSupporto1Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1)
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto2
                Elimina = Sub() Procedure.SPTipoGruppoSupporto2Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Tag.SIDTipoGruppoSupporto2)
            Case TipoNodoAlberoStruttura.GruppoDiServizi
                Elimina = Sub() Procedure.SPServiziEnterpriseGruppoDiServiziElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDGruppoDiServizi)
            Case TipoNodoAlberoStruttura.ServizioEnterprise
                Elimina = Sub() Procedure.SPServiziEnterpriseServizioEnterpriseElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDGruppoDiServizi, Tag.SIDServizioEnterprise)
            Case TipoNodoAlberoStruttura.GruppoDiOggetti
                Elimina = Sub() Procedure.SPServiziEnterpriseGruppoDiOggettiElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDGruppoDiServizi, Tag.SIDServizioEnterprise, Tag.SIDGruppoDiOggetti)
            Case TipoNodoAlberoStruttura.RuoloTecnico
                Elimina = Sub() Procedure.SPServiziEnterpriseRuoloTecnicoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDGruppoDiServizi, Tag.SIDServizioEnterprise, Tag.SIDRuoloTecnico)
            Case TipoNodoAlberoStruttura.TipoFlag1ServizioEnterprise
                Elimina = Sub() Procedure.SPFlag1ServizioEnterpriseElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag1ServizioEnterprise)
            Case TipoNodoAlberoStruttura.FlagServizioEnterprise
                Elimina = Sub() Procedure.SPFlag2ServizioEnterpriseElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag2ServizioEnterprise)
            Case TipoNodoAlberoStruttura.TipoFlag3ServizioEnterprise
                Elimina = Sub() Procedure.SPFlag3ServizioEnterpriseElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag3ServizioEnterprise)
            Case TipoNodoAlberoStruttura.Flag1Hardware
                Elimina = Sub() Procedure.SPFlag1HardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag1Hardware)
            Case TipoNodoAlberoStruttura.Flag2Hardware
                Elimina = Sub() Procedure.SPFlag2HardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag2Hardware)
            Case TipoNodoAlberoStruttura.Flag3Hardware
                Elimina = Sub() Procedure.SPFlag3HardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag3Hardware)
            Case TipoNodoAlberoStruttura.Flag1Postazione
                Elimina = Sub() Procedure.SPFlag1PostazioneElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag1Postazione)
            Case TipoNodoAlberoStruttura.Flag2Postazione
                Elimina = Sub() Procedure.SPFlag2PostazioneElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag2Postazione)
            Case TipoNodoAlberoStruttura.Flag3Postazione
                Elimina = Sub() Procedure.SPFlag3PostazioneElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag3Postazione)
            Case TipoNodoAlberoStruttura.TipoFlag1
                Elimina = Sub() Procedure.SPFlag1Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag1)
            Case TipoNodoAlberoStruttura.TipoFlag2
                Elimina = Sub() Procedure.SPFlag2Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag2)
            ' Cost centres below 3.5.0 have procedures of their own, as Rinomina and Nuovo call them.
            Case TipoNodoAlberoStruttura.TipoCentroCosto
                ' Cost centres split at 3.5.0: a 3.0.3 database gets SPCostoElimina, a 3.5.0 one
                ' SPCentroCostoElimina. New Action on the first branch gives If a delegate type,
                ' to which the second lambda converts.
                Elimina = If(Versione < New Version(3, 5, 0), New Action(Sub() Procedure.SPCostoElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDCentroCosto)),
                             Sub() Procedure.SPCentroCostoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDCentroCosto))
            Case TipoNodoAlberoStruttura.CentroSubCosto
                ' Sub-cost centres use the same version split and the same typing of the If
                ' result.
                Elimina = If(Versione < New Version(3, 5, 0), New Action(Sub() Procedure.SPSubCostoElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDCentroCosto, Tag.SIDCentroSubCosto)),
                             Sub() Procedure.SPCentroSubCostoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDCentroCosto, Tag.SIDCentroSubCosto))
            Case TipoNodoAlberoStruttura.CentroSubSubCosto
                ' Sub-sub-cost centres pass all three cost-centre SIDs in both branches.
                Elimina = If(Versione < New Version(3, 5, 0), New Action(Sub() Procedure.SPSubSubCostoElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDCentroCosto, Tag.SIDCentroSubCosto, Tag.SIDCentroSubSubCosto)),
                             Sub() Procedure.SPCentroSubSubCostoElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDCentroCosto, Tag.SIDCentroSubCosto, Tag.SIDCentroSubSubCosto))
            Case TipoNodoAlberoStruttura.TipoSoluzione1
                Elimina = Sub() Procedure.SPTipoSoluzione1Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoSoluzione1)
            Case TipoNodoAlberoStruttura.TipoSoluzione2
                Elimina = Sub() Procedure.SPTipoSoluzione2Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoSoluzione1, Tag.SIDTipoSoluzione2)
            Case TipoNodoAlberoStruttura.TipoSoluzione3
                Elimina = Sub() Procedure.SPTipoSoluzione3Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoSoluzione1, Tag.SIDTipoSoluzione2, Tag.SIDTipoSoluzione3)
            Case TipoNodoAlberoStruttura.NodoTipoTicket
                Elimina = Sub() Procedure.SPTipoChiamataElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoChiamata)
            Case TipoNodoAlberoStruttura.TipoGuasto
                Elimina = Sub() Procedure.SPGuastoElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDGuasto)
            Case TipoNodoAlberoStruttura.TipoRiparazione
                Elimina = Sub() Procedure.SPRiparazioneElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDRiparazione)
            Case TipoNodoAlberoStruttura.ServizioAccessorioStrumentazione
                Elimina = Sub() Procedure.SPServizioAccessorioElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDServizioAccessorio)
            Case TipoNodoAlberoStruttura.ListaTipiWorkInfo
                Elimina = Sub() Procedure.SPTipoWorkInfoElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDTipoWorkInfo)
            Case TipoNodoAlberoStruttura.TipoHardware
                Elimina = Sub() Procedure.SPTipoHardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoHardware)
            Case TipoNodoAlberoStruttura.ProduttoreHardware
                Elimina = Sub() Procedure.SPProduttoreHardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoHardware, Tag.SIDProduttoreHardware)
            Case TipoNodoAlberoStruttura.ModelloHardware, TipoNodoAlberoStruttura.Modelloriferimentohardware
                ' A model reached as a reference node is deleted exactly like a model node.
                Elimina = Sub() Procedure.SPModelloHardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoHardware, Tag.SIDProduttoreHardware, Tag.SIDModelloHardware)
            Case TipoNodoAlberoStruttura.TipoPostazione
                Elimina = Sub() Procedure.SPTipoPostazioneElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoPostazione)
            Case TipoNodoAlberoStruttura.TipoProblema1
                Elimina = Sub() Procedure.SPTipoProblema1Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoProblema1)
            Case TipoNodoAlberoStruttura.TipoProblema2
                Elimina = Sub() Procedure.SPTipoProblema2Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoProblema1, Tag.SIDTipoProblema2)
            Case TipoNodoAlberoStruttura.TipoProblema3
                Elimina = Sub() Procedure.SPTipoProblema3Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoProblema1, Tag.SIDTipoProblema2, Tag.SIDTipoProblema3)
            Case TipoNodoAlberoStruttura.EstensioneFile
                ' Extensions, software providers and driver classes are deleted by their key
                ' string, with no organisation SID.
                Elimina = Sub() Procedure.SPEstensioneFileElimina(NomeServer, NomeDataBase, False, Tag.EstensioneFile)
            Case TipoNodoAlberoStruttura.SOFTWARE_PROVIDER
                Elimina = Sub() Procedure.SPHardwareSoftwareProviderElimina(NomeServer, NomeDataBase, False, Tag.SoftwareProvider)
            Case TipoNodoAlberoStruttura.DriverClass
                Elimina = Sub() Procedure.SPHardwareDriverClassElimina(NomeServer, NomeDataBase, False, Tag.DriverClass)
            Case TipoNodoAlberoStruttura.ModuliStampaDDT, TipoNodoAlberoStruttura.ModuliStampaEtichette, TipoNodoAlberoStruttura.ModuliStampaFatturaPA,
                 TipoNodoAlberoStruttura.ModuliStampaFatturaVendita, TipoNodoAlberoStruttura.ModuliStampaFattureAcquisto, TipoNodoAlberoStruttura.ModuliStampaGenerici,
                 TipoNodoAlberoStruttura.ModuliStampaSconosciuto, TipoNodoAlberoStruttura.ModuloStampaBollaEntrataMerce, TipoNodoAlberoStruttura.ModuloStampaBollaUscitaMerce,
                 TipoNodoAlberoStruttura.ModuloStampaDocumentoEntrataMerce, TipoNodoAlberoStruttura.ModuloStampaDocumentoUscitaMerce, TipoNodoAlberoStruttura.ModuloStampaListaDiCarico,
                 TipoNodoAlberoStruttura.ModuloStampaPrimaNota, TipoNodoAlberoStruttura.ModuloStampaSottoConto
                Elimina = Sub() Procedure.SPModuloStampaElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDModuloStampa)
            Case TipoNodoAlberoStruttura.PAGINA_BolleStampa, TipoNodoAlberoStruttura.PAGINA_ModuliStampaFatture, TipoNodoAlberoStruttura.PAGINA_OfferteStampa,
                 TipoNodoAlberoStruttura.PAGINA_OrdiniClientiStampa, TipoNodoAlberoStruttura.PAGINA_OrdiniFornitoriStampa, TipoNodoAlberoStruttura.PAGINA_PreventiviStampa,
                 TipoNodoAlberoStruttura.PAGINA_Report
                ' A page is deleted under its organisation and module SIDs together with its own
                ' page SID.
                Elimina = Sub() Procedure.SPModuloStampaPaginaElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDModuloStampa, Tag.SIDPagina)
            Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250
                Elimina = Sub() Procedure.SPOrganizzazioneElimina_ASYNC(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione)
            Case TipoNodoAlberoStruttura.Operatore
                ' Operators pass both their SID and the NT SID bytes converted at the top of the
                ' method.
                Elimina = Sub() Procedure.SPOperatoreElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Tag.SIDTipoGruppoSupporto2, Tag.SIDGruppoSupporto, Tag.SIDOperatore, SIDOperatoreNT)
            ' A flag-3 value; the query tree's Flag 3 folder has this kind too, and no flag.
            Case TipoNodoAlberoStruttura.Flag3
                ' For the folder the SID is null, so Elimina stays Nothing unless a query-group
                ' SID below sets it.
                If Tag.SIDFlag3 <> FunzioniRentador.GUID_NULLO Then Elimina = Sub() Procedure.SPFlag3Elimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDFlag3)
            ' A suspension type; their folder has this kind too, and no suspension type.
            Case TipoNodoAlberoStruttura.TipoSospensione
                If Tag.SIDSospensione <> FunzioniRentador.GUID_NULLO Then Elimina = Sub() Procedure.SPSospensioneElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDSospensione)
            Case TipoNodoAlberoStruttura.TipoPianoOperativo1
                Elimina = Sub() Procedure.SPTipoPianoOperativo1Elimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDTipoPianoOperativo1)
            Case TipoNodoAlberoStruttura.TipoPianoOperativo2
                Elimina = Sub() Procedure.SPTipoPianoOperativo2Elimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDTipoPianoOperativo1, Tag.SIDTipoPianoOperativo2)
            Case TipoNodoAlberoStruttura.TipoPianoOperativo3
                Elimina = Sub() Procedure.SPTipoPianoOperativo3Elimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDTipoPianoOperativo1, Tag.SIDTipoPianoOperativo2, Tag.SIDTipoPianoOperativo3)
            Case TipoNodoAlberoStruttura.TipoPianoOperativoBozze
                ' Draft operating plans are keyed by the three type SIDs plus the draft's
                ' description string.
                Elimina = Sub() Procedure.SPTipoPianoOperativoBozzaElimina(NomeServer, NomeDataBase, Tag.SIDOrganizzazione, Tag.SIDTipoPianoOperativo1, Tag.SIDTipoPianoOperativo2, Tag.SIDTipoPianoOperativo3, Tag.DescrizioneBozzaPianoOperativo)
            ' A document of a hardware model; those of an enterprise service have this kind too, and no model.
            Case TipoNodoAlberoStruttura.Documento
                ' For a service document the model SID is null, so nothing is chosen here.
                If Tag.SIDModelloHardware <> FunzioniRentador.GUID_NULLO Then Elimina = Sub() Procedure.SPDocumentoModelloHardwareElimina(NomeServer, NomeDataBase, False, Tag.SIDOrganizzazione, Tag.SIDTipoHardware, Tag.SIDProduttoreHardware, Tag.SIDModelloHardware, Tag.SIDDocumento)
        End Select

        ' The query tree (CaricaQueryRentador) puts on a group its own SID, and on each node under it
        ' that SID and the organisation's: whatever its kind, a group is deleted and any other node is
        ' removed from its group, never deleted as the item it names.
        Dim Gruppo As Boolean = Tag.SIDOrganizzazione = FunzioniRentador.GUID_NULLO
        ' Query-group SIDs are checked in a fixed order (macro-organisation, region, technician,
        ' flag 1, 2, 3); the first non-null one wins and replaces whatever the Select chose. For
        ' example, a region group has a null organisation SID and gets
        ' SPQueryRentadorRegioneElimina, while a member under it has both SIDs and gets the
        ' component procedure with region, organisation and area.
        If Tag.SIDMacroOrganizzazione <> FunzioniRentador.GUID_NULLO Then
            Elimina = If(Gruppo, New Action(Sub() Procedure.SPQueryRentadorMacroOrganizzazioneElimina(NomeServer, NomeDataBase, False, Tag.SIDMacroOrganizzazione)),
                         Sub() Procedure.SPQueryRentadorMacroOrganizzazioneComponenteElimina(NomeServer, NomeDataBase, False, Tag.SIDMacroOrganizzazione, Tag.SIDOrganizzazione))
        ElseIf Tag.SIDRegione <> FunzioniRentador.GUID_NULLO Then
            Elimina = If(Gruppo, New Action(Sub() Procedure.SPQueryRentadorRegioneElimina(NomeServer, NomeDataBase, False, Tag.SIDRegione)),
                         Sub() Procedure.SPQueryRentadorRegioneComponenteElimina(NomeServer, NomeDataBase, False, Tag.SIDRegione, Tag.SIDOrganizzazione, Tag.SIDArea))
        ElseIf Tag.SIDTecnico <> FunzioniRentador.GUID_NULLO Then
            ' A technician member carries the full operator chain, including the NT SID bytes
            ' converted at the top.
            Elimina = If(Gruppo, New Action(Sub() Procedure.SPQueryRentadorTecnicoElimina(NomeServer, NomeDataBase, False, Tag.SIDTecnico)),
                         Sub() Procedure.SPQueryRentadorTecnicoComponenteElimina(NomeServer, NomeDataBase, False, Tag.SIDTecnico, Tag.SIDOrganizzazione, Tag.SIDTipoGruppoSupporto1, Tag.SIDTipoGruppoSupporto2, Tag.SIDGruppoSupporto, Tag.SIDOperatore, SIDOperatoreNT))
        ElseIf Tag.SIDQGFlag1 <> FunzioniRentador.GUID_NULLO Then
            Elimina = If(Gruppo, New Action(Sub() Procedure.SPQueryRentadorFlag1Elimina(NomeServer, NomeDataBase, False, Tag.SIDQGFlag1)),
                         Sub() Procedure.SPQueryRentadorFlag1ComponenteElimina(NomeServer, NomeDataBase, False, Tag.SIDQGFlag1, Tag.SIDOrganizzazione, Tag.SIDFlag1))
        ElseIf Tag.SIDQGFlag2 <> FunzioniRentador.GUID_NULLO Then
            Elimina = If(Gruppo, New Action(Sub() Procedure.SPQueryRentadorFlag2Elimina(NomeServer, NomeDataBase, False, Tag.SIDQGFlag2)),
                         Sub() Procedure.SPQueryRentadorFlag2ComponenteElimina(NomeServer, NomeDataBase, False, Tag.SIDQGFlag2, Tag.SIDOrganizzazione, Tag.SIDFlag2))
        ElseIf Tag.SIDQGFlag3 <> FunzioniRentador.GUID_NULLO Then
            Elimina = If(Gruppo, New Action(Sub() Procedure.SPQueryRentadorFlag3Elimina(NomeServer, NomeDataBase, False, Tag.SIDQGFlag3)),
                         Sub() Procedure.SPQueryRentadorFlag3ComponenteElimina(NomeServer, NomeDataBase, False, Tag.SIDQGFlag3, Tag.SIDOrganizzazione, Tag.SIDFlag3))
        End If
        ' With no procedure chosen, the user sees no prompt.
        If Elimina Is Nothing Then Exit Sub

        ' Any answer but Yes leaves both the node and the database untouched.
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' The outcome is read from the SP instance after the call.
            Elimina()
            ' On success the procedure's own DescrizioneErrore text is still shown, as an
            ' information message, before the node goes. Remove takes the node and its whole
            ' subtree out of the tree, with no reload from the database.
            If Procedure.ErroreProcedura = False Then
                MsgBox(Procedure.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                Nodo.Remove()
            Else
                ' On error the procedure's message is shown as critical and the node stays in the
                ' tree.
                MsgBox(Procedure.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 3.0.0 lists its workstations with the 3.0.1 filters; EnumeraPostazioniTutte301 picks the
    ''' 3.0.0 column set for a 3.0.0 database.
    ''' </summary>
    Private Sub EnumeraPostazioniTutte300()
        ' This routine adds nothing of its own, so any change to the 3.0.1 routine changes the
        ' 3.0.0 listing as well.
        EnumeraPostazioniTutte301()
    End Sub

    ''' <summary>
    ''' 3.0.2 and 3.0.3 list workstations of one kind with the 3.0.1 filters;
    ''' EnumeraPostazioniDiTipoSpecifico301 adds the 3.0.2 columns for those databases.
    ''' </summary>
    Private Sub EnumeraPostazioniDiTipoSpecifico302()
        ' This routine adds nothing of its own, so any change to the 3.0.1 routine changes the
        ' 3.0.2 and 3.0.3 listings too.
        EnumeraPostazioniDiTipoSpecifico301()
    End Sub

    ''' <summary>
    ''' Closed tickets of a 3.5.0 database: the 3.5.1 filters, raised as RichiestaQueryChiamateChiuse350
    ''' (SegnalaChiamateChiuse picks the event by the database version).
    ''' </summary>
    Public Sub EnumeraChiamateChiuse350()
        ' This routine adds nothing of its own, so any change to the 3.5.1 routine changes the
        ' 3.5.0 closed-ticket listing as well.
        EnumeraChiamateChiuse351()
    End Sub

End Class
