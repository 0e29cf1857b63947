' Turns the node selected in the Albero tree into the parts of a query over
' SEGruppiDiServiziServiziEnterprise and hands them on through the
' RichiestaQueryServiziEnterprise350 event. The node's Tag supplies the connection data (server,
' database and version) and, for most node kinds, the identifiers that narrow the rows. Each
' recognised node kind builds the same two inner joins, a where clause of chained equality tests
' and a localized title, then raises the event once with these values. Node kinds outside the
' listed cases fall through and raise nothing. The query is never run here; whatever handles the
' event gets the fragments along with the server, database, version and timeout.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads Albero.SelectedNode when called, so the node to query must already be selected. The
    ''' result leaves only through the event, never as a return value, and each call raises the
    ''' event at most once.
    ''' </summary>
    Private Sub EnumeraServiziEnterpriseTutti350()

        ' Both start empty and are overwritten from the node's Tag before any branch uses them.
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        Dim nodo As TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = New TipoNodoAlberoStruttura
        Dim VersioneDB As Version
        ' Passed on as the ordering flag. Every branch sets it to False except
        ' GruppoDiServiziEnterprise, which sets it to True. What the flag changes is up to the
        ' event handler.
        Dim TipoOrdinamento As Boolean = False
        Dim Prefisso As String = ""
        ' Rebuilt from scratch in every branch before it is passed on, so no text carries over
        ' between branches.
        Dim JoinAggiuntive As String = ""
        ' Stays empty for the three whole-structure node kinds, so their request has no filter.
        ' Every other branch replaces it with a clause that begins " where" and ties the rows to
        ' the node's organization first.
        Dim WhereAggiuntive As String = ""
        ' The localized heading for the result. Every branch except the structure-wide one appends
        ' a space and the node's visible text.
        Dim TitoloRicerca As String = ""

        ' A node must be selected. With none, nodo is Nothing and the first Tag read below throws
        ' NullReferenceException.
        nodo = Albero.SelectedNode

        ' Tag is read late-bound. Each member named here and in the branches must exist on the
        ' object stored in that node's Tag. If one is missing, the read throws
        ' MissingMemberException at run time instead of failing at compile time.
        VersioneDB = nodo.Tag.VersioneDataBase
        ' Converts the stored value to the enum tested by the Select Case below. A value that
        ' matches none of the listed members ends in Case Else.
        TipoNodo = CType(nodo.Tag.TipoNodo, TipoNodoAlberoStruttura)
        NomeServer = nodo.Tag.NomeServer
        NomeDataBase = nodo.Tag.NomeDataBase

        ' Shared by every branch: the link table is the root of the query, and the join and where
        ' fragments name its columns with the full table prefix. Each fragment begins with a
        ' space, so fragments appended end to end stay separated.
        Prefisso = " from SEGruppiDiServiziServiziEnterprise"

        ' Each case repeats the same join text and differs only in its where conditions, title
        ' resource and ordering flag. A change to the joins has to be made in every case to keep
        ' the results consistent across node kinds.
        Select Case TipoNodo

            ' The three structure-wide kinds list every row of the link table. They have no where
            ' clause, and their title is the resource text alone, without nodo.Text.
            Case TipoNodoAlberoStruttura.SegmentoStruttura, TipoNodoAlberoStruttura.Struttura, TipoNodoAlberoStruttura.DivisioneStruttura

                TipoOrdinamento = False

                ' An inner join, so link rows whose SIDOrganizzazione has no matching row in
                ' Organizzazioni are dropped from the result.
                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                ' The group row is matched on both the organization id and the group id, so it
                ' pairs only with link rows of the same organization. If one group id appeared
                ' under two organizations, matching on the group id alone would pair rows across
                ' them.
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                ' The only title with no node text added.
                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_globale
                ' RaiseEvent does nothing when no handler is attached, so without a subscriber
                ' this call has no effect. ConnectionTimeOut_internal is passed through unchanged.
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)

            ' A single organization: only link rows whose SIDOrganizzazione equals the node's id
            ' are kept.
            Case TipoNodoAlberoStruttura.Organizzazione

                Dim SIDOrganizzazione As Guid

                ' A late-bound value assigned to a Guid. The Tag member must hold a Guid or
                ' something convertible to one, or the assignment throws.
                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                ' Guid.ToString gives the 36-character hyphenated form, which is wrapped in quotes
                ' as a string literal. For id 1b4e28ba-2fa1-11d2-883f-0016d3cca427 the clause
                ' becomes: where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione =
                ' '1b4e28ba-2fa1-11d2-883f-0016d3cca427'.
                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"

                ' The title is the resource text, one space, then the label shown on the tree
                ' node, here the organization as it appears in Albero.
                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_organizzazione & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)

            ' A service group node filters by organization and group together.
            Case TipoNodoAlberoStruttura.GruppoDiServiziEnterprise

                Dim SIDOrganizzazione As Guid
                Dim SIDGruppoDiServizi As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDGruppoDiServizi = nodo.Tag.SIDGruppoDiServizi

                ' The only branch that asks for the alternate ordering.
                TipoOrdinamento = True

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                ' Both conditions are joined with "and", so a row must match the organization and
                ' the group at once.
                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                ' The appended text starts with spaces before "and", so it stays apart from the
                ' closing quote of the previous condition.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = '" & _
                                   SIDGruppoDiServizi.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_gruppo_di_servizi & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)

            ' A support supplier node filters on the column SIDFornitoreSupporto but reads the id
            ' from the Tag member SIDFornitore. The two names differ, so renaming either needs
            ' care.
            Case TipoNodoAlberoStruttura.FornitoreDiSupporto

                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid
                Dim ConfigurazioneLanleRix As Integer

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDFornitore = nodo.Tag.SIDFornitore
                ConfigurazioneLanleRix = nodo.Tag.ConfigurazioneLanleRix

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                ' The supplier condition is added to the organization condition, so a supplier is
                ' matched only within the node's organization.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = '" & _
                                   SIDFornitore.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_fornitore_di_supporto & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' A contract node extends the supplier filter with SIDContratto, giving three
            ' conditions.
            Case TipoNodoAlberoStruttura.ContrattoESuppporto

                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid
                Dim SIDContratto As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDFornitore = nodo.Tag.SIDFornitore
                SIDContratto = nodo.Tag.SIDContratto

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = '" & _
                                   SIDFornitore.ToString & "'"
                ' Worked through: with all three ids the clause reads " where …SIDOrganizzazione =
                ' '<org>'   and …SIDFornitoreSupporto = '<supplier>'   and …SIDContratto =
                ' '<contract>'", each id in hyphenated Guid form.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDContratto = '" & _
                                   SIDContratto.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_contratto & " " & _
                                nodo.Text

                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' A coverage node uses the organization, supplier and contract conditions from the
            ' contract branch plus SIDCopertura, four conditions in all.
            Case TipoNodoAlberoStruttura.Copertura

                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid
                Dim SIDContratto As Guid
                Dim SIDCopertura As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDFornitore = nodo.Tag.SIDFornitore
                SIDContratto = nodo.Tag.SIDContratto
                SIDCopertura = nodo.Tag.SIDCopertura

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = '" & _
                                   SIDFornitore.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDContratto = '" & _
                                   SIDContratto.ToString & "'"
                ' The last condition. A row with a matching coverage but a different contract or
                ' supplier is still excluded by the earlier conditions.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDCopertura = '" & _
                                   SIDCopertura.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_tipo_copertura & " " & _
                                nodo.Text

                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' A priority node uses the same three leading conditions as coverage, with SIDPriorità
            ' as the fourth. The accented identifier appears both as the Tag member and as the
            ' column name.
            Case TipoNodoAlberoStruttura.Priorita

                Dim SIDOrganizzazione As Guid
                Dim SIDFornitore As Guid
                Dim SIDContratto As Guid
                Dim SIDPriorità As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDFornitore = nodo.Tag.SIDFornitore
                SIDContratto = nodo.Tag.SIDContratto
                SIDPriorità = nodo.Tag.SIDPriorità

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto = '" & _
                                   SIDFornitore.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDContratto = '" & _
                                   SIDContratto.ToString & "'"
                ' The column name keeps its accented letter inside the SQL text, so the database
                ' column must carry exactly that name.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDPriorità = '" & _
                                   SIDPriorità.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_tipo_priorità & " " & _
                                nodo.Text

                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' A first-level cost centre: the organization plus SIDCentroCosto.
            Case TipoNodoAlberoStruttura.CentroCosto_1

                Dim SIDOrganizzazione As Guid
                Dim SIDCentroCosto As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDCentroCosto = nodo.Tag.SIDCentroCosto

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                ' One cost-centre condition on top of the organization condition, giving two
                ' conditions in all.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = '" & _
                                   SIDCentroCosto.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_centro_di_costo_di_1_livello & " " & _
                                nodo.Text

                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' The second level keeps the first-level condition and adds SIDCentroSubCosto, so a
            ' sub-centre is matched only under its parent centre.
            Case TipoNodoAlberoStruttura.CentroCosto_2

                Dim SIDOrganizzazione As Guid
                Dim SIDCentroCosto As Guid
                Dim SIDCentroSubCosto As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDCentroCosto = nodo.Tag.SIDCentroCosto
                SIDCentroSubCosto = nodo.Tag.SIDCentroSubCosto

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = '" & _
                                   SIDCentroCosto.ToString & "'"
                ' Three conditions: organization, centre and sub-centre, each an exact Guid match.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubCosto = '" & _
                                   SIDCentroSubCosto.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_centro_di_costo_di_2_livello & " " & _
                                nodo.Text

                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' The third level stacks all three cost-centre ids on the organization, four
            ' conditions in all.
            Case TipoNodoAlberoStruttura.CentroCosto_3

                Dim SIDOrganizzazione As Guid
                Dim SIDCentroCosto As Guid
                Dim SIDCentroSubCosto As Guid
                Dim SIDCentroSubSubCosto As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDCentroCosto = nodo.Tag.SIDCentroCosto
                SIDCentroSubCosto = nodo.Tag.SIDCentroSubCosto
                SIDCentroSubSubCosto = nodo.Tag.SIDCentroSubSubCosto

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = '" & _
                                   SIDCentroCosto.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubCosto = '" & _
                                   SIDCentroSubCosto.ToString & "'"
                ' Every level's id must match, so a third-level id under a different parent centre
                ' returns no rows.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubSubCosto = '" & _
                                   SIDCentroSubSubCosto.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_centro_di_costo_di_3_livello & " " & _
                                nodo.Text

                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' A first-level support group type: the organization plus SIDTipoGruppoSupporto1.
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto1

                Dim SIDOrganizzazione As Guid
                Dim SIDTipoGruppoSupporto1 As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto1 = nodo.Tag.SIDTipoGruppoSupporto1

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                ' Compared as a quoted Guid string, like every other id in this method.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1 = '" & _
                                   SIDTipoGruppoSupporto1.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_tipo_di_gruppo_di_supporto_di_1_livello & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)

            ' The second-level type keeps the first-level condition and adds
            ' SIDTipoGruppoSupporto2.
            Case TipoNodoAlberoStruttura.TipoGruppoSupporto2

                Dim SIDOrganizzazione As Guid
                Dim SIDTipoGruppoSupporto1 As Guid
                Dim SIDTipoGruppoSupporto2 As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto1 = nodo.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = nodo.Tag.SIDTipoGruppoSupporto2

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1 = '" & _
                                   SIDTipoGruppoSupporto1.ToString & "'"
                ' Three conditions; the chain follows the order of the type levels.
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto2 = '" & _
                                   SIDTipoGruppoSupporto2.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_tipo_di_gruppo_di_supporto_di_2_livello & " " & _
                                nodo.Text

                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' A support group node tests both type levels and the group itself, four conditions
            ' with the organization.
            Case TipoNodoAlberoStruttura.GruppoSupporto

                Dim SIDOrganizzazione As Guid
                Dim SIDTipoGruppoSupporto1 As Guid
                Dim SIDTipoGruppoSupporto2 As Guid
                Dim SIDGruppoSupporto As Guid

                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDTipoGruppoSupporto1 = nodo.Tag.SIDTipoGruppoSupporto1
                SIDTipoGruppoSupporto2 = nodo.Tag.SIDTipoGruppoSupporto2
                SIDGruppoSupporto = nodo.Tag.SIDGruppoSupporto

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                ' Here the second-level type comes before the first-level type. This does not
                ' change which rows match, because every condition is joined with "and".
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto2 = '" & _
                                   SIDTipoGruppoSupporto2.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto1 = '" & _
                                   SIDTipoGruppoSupporto1.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoSupporto = '" & _
                                   SIDGruppoSupporto.ToString & "'"

                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_gruppo_di_supporto & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)

            ' The three flag node kinds each filter on their own flag column and read their own
            ' Tag member. Otherwise they are built alike.
            Case TipoNodoAlberoStruttura.Flag1

                Dim SIDOrganizzazione As Guid
                Dim SIDFlag1ServizioEnterprise As Guid
                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDFlag1ServizioEnterprise = nodo.Tag.SIDFlag1ServizioEnterprise

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDFlag1ServizioEnterprise = '" & _
                                   SIDFlag1ServizioEnterprise.ToString & "'"

                ' All three flag branches use the same title resource, so only nodo.Text tells
                ' their titles apart.
                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_flag & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)

            ' The same pattern as Flag1, using SIDFlag2ServizioEnterprise for both the Tag member
            ' and the column.
            Case TipoNodoAlberoStruttura.Flag2

                Dim SIDOrganizzazione As Guid
                Dim SIDFlag2ServizioEnterprise As Guid
                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDFlag2ServizioEnterprise = nodo.Tag.SIDFlag2ServizioEnterprise

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDFlag2ServizioEnterprise = '" & _
                                   SIDFlag2ServizioEnterprise.ToString & "'"

                ' Shares the flag title resource with Flag1 and Flag3.
                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_flag & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)
            ' The same pattern again, with SIDFlag3ServizioEnterprise.
            Case TipoNodoAlberoStruttura.Flag3

                Dim SIDOrganizzazione As Guid
                Dim SIDFlag3ServizioEnterprise As Guid
                SIDOrganizzazione = nodo.Tag.SIDOrganizzazione
                SIDFlag3ServizioEnterprise = nodo.Tag.SIDFlag3ServizioEnterprise

                TipoOrdinamento = False

                JoinAggiuntive = " inner join Organizzazioni"
                JoinAggiuntive &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                JoinAggiuntive &= " inner join SEGruppiDiServizi"
                JoinAggiuntive &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
                JoinAggiuntive &= "     and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi)"

                WhereAggiuntive = " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & _
                                  SIDOrganizzazione.ToString & "'"
                WhereAggiuntive &= "   and SEGruppiDiServiziServiziEnterprise.SIDFlag3ServizioEnterprise = '" & _
                                   SIDFlag3ServizioEnterprise.ToString & "'"

                ' Shares the flag title resource with Flag1 and Flag2.
                TitoloRicerca = My.Resources.Elenco_dei_servizi_enterprise_per_flag & " " & _
                                nodo.Text
                RaiseEvent RichiestaQueryServiziEnterprise350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TipoOrdinamento, _
                                                  Prefisso, JoinAggiuntive, WhereAggiuntive, TitoloRicerca)

            ' Any other node kind is ignored: the prepared prefix is discarded and no event is
            ' raised, so the handler gets no request.
            Case Else

        End Select

    End Sub

End Class
