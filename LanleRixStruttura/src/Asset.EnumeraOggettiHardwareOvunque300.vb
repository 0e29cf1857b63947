' Builds two SQL Server statements over the Hardware table for the node selected in the Albero
' tree: a row count and a full column list. It also builds a list title, then raises
' RichiestaQueryHardware250 with the node's server, database and database version,
' ConnectionTimeOut_internal, both statements and the title. The node Tag gives the node kind and
' the keys. A Select Case on the kind picks the joins and WHERE filters, while the column list and
' the ORDER BY on the organization description are the same in every branch. Many branches first
' ask the user, in a modal Yes/No box, whether hardware whose station is
' GUID_POSTAZIONE_SCARICO_250 stays in the list. The method runs no SQL itself; it only raises the
' event with the finished text.
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.ModuliComuni.UtilsModuli
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura.Comunicazione
Imports LanleRix.Laboratorio.FunzioniRentadorLaboratorio
Imports LanleRix.ImageControls

Imports MetodiRemotiComuni = LanleRixCon.MetodiRemoti

Partial Public Class Asset
    Inherits UserControl

#Region " Region elenchi "

#Region " Enumera oggetti hardware ovunque "

    '3.0.0.0
    Private Sub EnumeraOggettiHardwareOvunque300()

        ' Both statements come from the same pieces. Each starts with its own head (the column
        ' list, or the count prefix), followed by Proiezioni, Sorgenti for FROM and joins, Where,
        ' and OrderBy for the list only. Because Sorgenti and Where are shared, the count matches
        ' the number of rows the list returns, so the two must stay in step when a case is edited.
        Dim NomeDBServer As String = ""
        Dim NomeDataBase As String = ""
        Dim TestoQuery As String = ""
        Dim TestoQueryConteggio As String = ""
        Dim Proiezioni As String = ""
        Dim Sorgenti As String = ""
        ' Where grows in two styles: the first fragment of a case opens with " where" and every
        ' later one with " and". The optional exclusion in the global case uses " where" because
        ' Where is still empty there; in every other case that asks the question the exclusion
        ' uses " and", since an organization filter is already present.
        Dim Where As String = ""
        Dim OrderBy As String = ""

        ' The selected node is the only input: its Tag supplies node kind, connection data and
        ' keys, and its Text is appended to most titles and parsed as the year in one case.
        Dim NodoSelezionato As TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing

        ' Taken from the Tag, passed on unchanged with the event, and compared with version 3.5.0
        ' only in the support-group case to choose between two filter sets.
        Dim VersioneDB As Version
        ' One variable per possible key. Each case copies from the Tag every key its WHERE uses
        ' before concatenating it, so a key is never placed in SQL without first being read from
        ' the current node.
        Dim SIDOrganizzazione As Guid
        Dim SIDArea As Guid
        Dim SIDSito As Guid
        Dim SIDBuilding As Guid
        Dim SIDPiano As Guid
        Dim SIDRoom As Guid
        Dim SIDPostazione As Guid
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim SIDModelloHardware As Guid
        ' The accessory and master triples are not matched against separate columns: their cases
        ' compare them with the Hardware row's own SIDTipoHardware, SIDProduttoreHardware and
        ' SIDModelloHardware.
        Dim SIDTipoHardwareAccessorio As Guid
        Dim SIDProduttoreHardwareAccessorio As Guid
        Dim SIDModelloHardwareAccessorio As Guid
        Dim SIDTipoHardwareMaster As Guid
        Dim SIDProduttoreHardwareMaster As Guid
        Dim SIDModelloHardwareMaster As Guid
        Dim SIDCentroCosto As Guid
        Dim SIDCentroSubCosto As Guid
        Dim SIDCentroSubSubCosto As Guid
        Dim SIDContratto As Guid
        Dim SIDPriorità As Guid
        Dim SIDCopertura As Guid
        Dim SIDFornitore As Guid
        Dim SIDGruppoSupporto As Guid
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim SIDFlag1Hardware As Guid
        Dim SIDFlag2Hardware As Guid
        Dim SIDFlag3Hardware As Guid
        Dim SIDGruppoDiServizi As Guid
        Dim SIDServizioEnterprise As Guid
        Dim SIDGruppoDiOggetti As Guid
        ' Year filter for the AnnoScarico case only; it stays 0 unless the node text parses as an
        ' integer.
        Dim AnnoScarico As Integer = 0

        ' Caption for the requested list, set in every case from a resource string, usually
        ' followed by a space and the node's visible text.
        Dim TitoloElenco As String

        Dim NomeDB As String = ""

        ' Albero must have a selected node. With none, NodoSelezionato is Nothing and the first
        ' .Tag access inside the With block throws a NullReferenceException before any SQL is
        ' built.
        NodoSelezionato = Albero.SelectedNode
        With NodoSelezionato
            ' Tag is typed Object, so this and every later .Tag member is bound at run time. A Tag
            ' that lacks a member read by the chosen case fails with a MissingMemberException on
            ' that line instead of at compile time.
            VersioneDB = .Tag.VersioneDataBase
            TipoNodo = .Tag.TipoNodo
            ' Server and database names go to the event untouched. The SQL text names no database,
            ' so its tables and dbo functions resolve only against the database the receiver
            ' connects to with these values.
            NomeDBServer = .Tag.NomeServer
            NomeDB = .Tag.NomeDataBase


            ' Count head used by every case except AnnoScarico, which replaces it. The suffix
            ' appended later begins with the empty Proiezioni and " from", giving for instance
            ' "Select count(*) as NumeroRecord from Hardware inner join Organizzazioni ...".
            TestoQueryConteggio = "Select count(*) as NumeroRecord"

            ' Only the AnnoScarico case joins StoricoTrasferimenti, which can match one hardware
            ' row several times. DISTINCT folds those repeats back to one row per item, because
            ' every selected column comes from Hardware, Organizzazioni, Postazioni or functions
            ' of the organization and hardware keys.
            If TipoNodo = TipoNodoAlberoStruttura.AnnoScaricoElencoHardware Then
                TestoQuery = "select distinct"
            Else
                TestoQuery = "select"
            End If
            ' The column list is the same for every node kind, so the receiver always gets one
            ' fixed row shape. Each fragment begins with a space so it cannot fuse with the last
            ' token of the previous fragment.
            TestoQuery += " Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
            TestoQuery += " Postazioni.SIDArea, Postazioni.SIDSito,"
            TestoQuery += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            TestoQuery += " Hardware.SIDPostazione, Hardware.SIDHardware,"
            TestoQuery += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
            TestoQuery += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
            TestoQuery += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
            TestoQuery += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
            TestoQuery += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
            ' The trailing space after some commas is harmless; what matters is that every
            ' fragment except the last ends with a comma.
            TestoQuery += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
            TestoQuery += " Hardware.DataUltimoAggiornamentoAutomatico, "
            TestoQuery += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
            TestoQuery += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
            TestoQuery += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
            TestoQuery += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
            TestoQuery += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
            TestoQuery += " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
            TestoQuery += " Hardware.Matricola, Hardware.SerialNumber,"
            TestoQuery += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
            ' suser_sname is the SQL Server function that returns the login name for a stored
            ' security identifier, so the operator who last modified the row comes back as a name.
            ' The expression has no alias, so that column arrives without a name.
            TestoQuery += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
            ' The expiration date is computed on the server by dbo.FNWarrantyExpiration from each
            ' row's organization and hardware keys and returned as DataScadenzaGaranzia. If the
            ' database lacks that function, the whole statement fails, count included only where
            ' it references it (the count does not).
            TestoQuery += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
            TestoQuery += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
            ' Same conversion for the operator who created the row, again with no alias.
            TestoQuery += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
            ' The last column has no trailing comma because Proiezioni and then " from" follow it
            ' directly. A column added after this one needs a comma appended to this fragment
            ' first.
            TestoQuery += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"


            ' Proiezioni sits between the head and FROM in both statements. It is empty here and
            ' no case assigns it, so the count and the list get exactly the same FROM and WHERE
            ' text.
            Proiezioni = ""
            ' Every case appends its joins after this FROM; none replaces Hardware as the driving
            ' table, so each result row is one Hardware row, repeated only where a join matches
            ' more than once.
            Sorgenti = " from Hardware"

            ' At most one branch runs. There is no Case Else, so for a node kind not listed below
            ' the method returns without raising the event and nothing is requested.
            Select Case TipoNodo

                ' Global node kinds, the two server kinds included: no key is read from the Tag,
                ' so the list spans every organization in the database, limited only by the
                ' optional exclusion below.
                Case TipoNodoAlberoStruttura.GruppoOggettiHardware, _
                     TipoNodoAlberoStruttura.OggettiHardware, _
                     TipoNodoAlberoStruttura.GruppoOggettiHardwareGlobale, TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                    ' These are inner joins, so hardware whose organization row or station row is
                    ' missing is left out of both count and list. Postazioni is matched on the
                    ' organization key and the station key together, so a station key links only
                    ' within its own organization.
                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    ' The modal box is shown before the statements are finished. Only a No answer
                    ' adds a filter, and because Where is empty in this case it opens with "
                    ' where". After No, rows whose SIDPostazione equals
                    ' GUID_POSTAZIONE_SCARICO_250 are excluded; after Yes, Where stays empty and
                    ' all hardware is listed.
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " where Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    ' Sorting is only by organization description; rows within one organization
                    ' come back in whatever order the server produces.
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' The count takes no ORDER BY: it returns a single row, and SQL Server rejects
                    ' ordering an aggregate query by a column that is neither aggregated nor
                    ' grouped.
                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' The global title is the resource text alone; unlike most other cases, no
                    ' node text is appended.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_globale

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Organization node: one equality on the organization key, then the optional
                ' exclusion. Guid.ToString gives the standard hyphenated 36-character form, which
                ' the surrounding quotes make a string literal that SQL Server converts to
                ' uniqueidentifier for the comparison.
                Case TipoNodoAlberoStruttura.GruppoOrganizzazioni
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                    ' Where already holds the organization filter, so the exclusion is added with
                    ' " and". After a No, Where reads " where Hardware.SIDOrganizzazione =
                    ' '<organization key>' and Hardware.SIDPostazione <>
                    ' '<GUID_POSTAZIONE_SCARICO_250>'"; after a Yes it keeps only the first
                    ' condition.
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    ' Same sort as every case; with a single organization in the filter it leaves
                    ' row order within that organization to the server.
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Title is the resource text, a space, and the label shown on the selected
                    ' node, so two nodes of the same kind get distinct captions.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_organizzazione & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Area nodes, group and single alike, filter on the station's area, a Postazioni
                ' column, so here the Postazioni join also selects rows, not only supplies
                ' columns. This case asks no exclusion question, so hardware is kept whenever its
                ' station's area matches.
                Case TipoNodoAlberoStruttura.GruppoArea, TipoNodoAlberoStruttura.Area
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDArea = .Tag.SIDArea

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDArea = '" & SIDArea.ToString & "'"
                    ' The ORDER BY is appended only to the list; the count built next stops at
                    ' Where.
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Both area node kinds share this caption text followed by the node label.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_area & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Site node: same shape as the area case, with Postazioni.SIDSito as the second
                ' condition inside the organization; no exclusion question is asked.
                Case TipoNodoAlberoStruttura.GruppoSito
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDSito = .Tag.SIDSito

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDSito = '" & SIDSito.ToString & "'"

                    ' Sort identical to the other cases, so the list layout does not depend on
                    ' which location level was chosen.
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_sito & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Building node. The WHERE becomes " where Hardware.SIDOrganizzazione =
                ' '<organization key>'   and Postazioni.SIDBuilding = '<building key>'"; the extra
                ' spaces inside are ignored by SQL. No exclusion question is asked.
                Case TipoNodoAlberoStruttura.GruppoBuilding
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDBuilding = .Tag.SIDBuilding

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'"

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Building caption plus the node label.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_building & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Floor node: Postazioni.SIDPiano is the second condition; like the other location
                ' levels it never asks about excluded stations.
                Case TipoNodoAlberoStruttura.GruppoPiano
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDPiano = .Tag.SIDPiano

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'"

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_piano & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Room node: Postazioni.SIDRoom within the organization. The same column with a
                ' fixed key is used by the PostazioniInIngresso case at the end.
                Case TipoNodoAlberoStruttura.GruppoRoom
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDRoom = .Tag.SIDRoom

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'"

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_room & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Station node: filtering Postazioni.SIDPostazione is equivalent to filtering
                ' Hardware.SIDPostazione here, because the join makes the two equal on every
                ' returned row.
                Case TipoNodoAlberoStruttura.GruppoPostazione
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDPostazione = .Tag.SIDPostazione

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_postazione & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Service-group node: a third join to the link table ties hardware to service
                ' groups. Only organization and service-group keys filter it, so any service or
                ' object group under that service group qualifies.
                Case TipoNodoAlberoStruttura.GruppoServiziAsset
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDGruppoDiServizi = .Tag.SIDGruppoDiServizi

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' The link table is joined on organization and hardware keys. Each matching
                    ' link row yields one result row, and count(*) counts those same rows, so
                    ' count and list stay equal.
                    Sorgenti += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_gruppo_di_servizi & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Enterprise-service node: the service-group key and the service key both narrow
                ' the link rows, in addition to the organization.
                Case TipoNodoAlberoStruttura.ServizioEnterpriseAsset
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDGruppoDiServizi = .Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = .Tag.SIDServizioEnterprise

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Sorgenti += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    Where += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_servizio_enterprise & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Object-group node: four keys on the link table (organization, service group,
                ' service, object group), the narrowest of the three link-table cases.
                Case TipoNodoAlberoStruttura.GruppoOggettiAsset
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDGruppoDiServizi = .Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = .Tag.SIDServizioEnterprise
                    SIDGruppoDiOggetti = .Tag.SIDGruppoDiOggetti

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    Sorgenti += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    Where += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    Where += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti.ToString & "'"
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Object-group caption plus the node label; the three link-table cases each
                    ' use their own resource text.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_gruppo_di_oggetti & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Supplier node: filters the Hardware row's own SIDFornitore within the
                ' organization, then offers the exclusion.
                Case TipoNodoAlberoStruttura.FornitoreElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDFornitore = .Tag.SIDFornitore

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'"

                    ' Same question as in the other Hardware-column cases; only No adds the " and"
                    ' exclusion of GUID_POSTAZIONE_SCARICO_250.
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_fornitore & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Hardware-type node: one extra equality on Hardware.SIDTipoHardware, plus the
                ' optional exclusion.
                Case TipoNodoAlberoStruttura.TipoHardwareElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoHardware = .Tag.SIDTipoHardware

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_tipo_hardware & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Producer node: the type key is read from the Tag as well, so the producer is
                ' matched only together with its parent type, giving three equalities plus the
                ' optional exclusion.
                Case TipoNodoAlberoStruttura.ProduttoreHardwareElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoHardware = .Tag.SIDTipoHardware
                    SIDProduttoreHardware = .Tag.SIDProduttoreHardware

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Where += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_produttore & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Model node: the full chain of organization, type, producer and model is
                ' required; a row matching the model key under a different type or producer is not
                ' listed.
                Case TipoNodoAlberoStruttura.ModelloHardwareElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoHardware = .Tag.SIDTipoHardware
                    SIDProduttoreHardware = .Tag.SIDProduttoreHardware
                    SIDModelloHardware = .Tag.SIDModelloHardware

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    Where += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    Where += "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_modello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Accessory-model node: the accessory keys from the Tag are compared with the
                ' Hardware row's ordinary type, producer and model columns, so the list shows
                ' hardware items whose own model is that accessory model.
                Case TipoNodoAlberoStruttura.ModelloHardwareAccessorioElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoHardwareAccessorio = .Tag.SIDTipoHardwareAccessorio
                    SIDProduttoreHardwareAccessorio = .Tag.SIDProduttoreHardwareAccessorio
                    SIDModelloHardwareAccessorio = .Tag.SIDModelloHardwareAccessorio

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareAccessorio.ToString & "'"
                    Where += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareAccessorio.ToString & "'"
                    Where += "   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareAccessorio.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' The accessory case reuses the plain model caption, so the node label is what
                    ' tells the lists apart.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_modello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Master-model node: same matching as the accessory case, using the master keys
                ' against the Hardware row's ordinary type, producer and model columns.
                Case TipoNodoAlberoStruttura.ModelloHardwareMasterElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoHardwareMaster = .Tag.SIDTipoHardwareMaster
                    SIDProduttoreHardwareMaster = .Tag.SIDProduttoreHardwareMaster
                    SIDModelloHardwareMaster = .Tag.SIDModelloHardwareMaster

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareMaster.ToString & "'"
                    Where += "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareMaster.ToString & "'"
                    Where += "   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareMaster.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Third case sharing the plain model caption.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_modello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' First-level cost-centre node: one equality on Hardware.SIDCentroCosto, then the
                ' optional exclusion.
                Case TipoNodoAlberoStruttura.CentroCostoPrimoLivelloElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDCentroCosto = .Tag.SIDCentroCosto

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Second-level node: the first-level key is required too, so the sub-centre
                ' matches only under its parent centre.
                Case TipoNodoAlberoStruttura.CentroCostoSecondoLivelloElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDCentroCosto = .Tag.SIDCentroCosto
                    SIDCentroSubCosto = .Tag.SIDCentroSubCosto

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Where += "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Third-level node: all three cost-centre levels must match, plus the
                ' organization.
                Case TipoNodoAlberoStruttura.CentroCostoTerzoLivelloElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDCentroCosto = .Tag.SIDCentroCosto
                    SIDCentroSubCosto = .Tag.SIDCentroSubCosto
                    SIDCentroSubSubCosto = .Tag.SIDCentroSubSubCosto

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                    Where += "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                    Where += "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Contract node: Hardware.SIDContratto within the organization, then the optional
                ' exclusion.
                Case TipoNodoAlberoStruttura.ContrattoElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDContratto = .Tag.SIDContratto

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_contratto & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Coverage node: the coverage key is matched together with its contract key, so
                ' the same coverage key under another contract is not listed.
                Case TipoNodoAlberoStruttura.CoperturaElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDContratto = .Tag.SIDContratto
                    SIDCopertura = .Tag.SIDCopertura

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                    Where += "   and Hardware.SIDCopertura = '" & SIDCopertura.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_tipo_copertura & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Priority node: like coverage, priority is matched only together with its
                ' contract.
                Case TipoNodoAlberoStruttura.PrioritàElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDContratto = .Tag.SIDContratto
                    SIDPriorità = .Tag.SIDPriorità

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'"
                    Where += "   and Hardware.SIDPriorità = '" & SIDPriorità.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_tipo_priorità & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' First-level support-group-type node: Hardware.SIDTipoGruppoSupporto1 within the
                ' organization.
                Case TipoNodoAlberoStruttura.TipoGruppoSupportoPrimoLivelloElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoGruppoSupporto1 = .Tag.SIDTipoGruppoSupporto1

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Second-level node: both support-group-type levels must match.
                Case TipoNodoAlberoStruttura.TipoGruppoSupportoSecondoLivelloElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoGruppoSupporto1 = .Tag.SIDTipoGruppoSupporto1
                    SIDTipoGruppoSupporto2 = .Tag.SIDTipoGruppoSupporto2

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    Where += "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Support-group node: all three keys are read from the Tag, but whether the type
                ' levels take part in the filter depends on the database version checked next.
                Case TipoNodoAlberoStruttura.GruppoDiSupportoElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDTipoGruppoSupporto1 = .Tag.SIDTipoGruppoSupporto1
                    SIDTipoGruppoSupporto2 = .Tag.SIDTipoGruppoSupporto2
                    SIDGruppoSupporto = .Tag.SIDGruppoSupporto

                    If VersioneDB < New Version(3, 5, 0) Then
                        Sorgenti += " inner join Organizzazioni"
                        Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        Sorgenti += " inner join Postazioni"
                        Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Where += "   and Hardware.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                    Else
                        Sorgenti += " inner join Organizzazioni"
                        Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        Sorgenti += " inner join Postazioni"
                        Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        Where += "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                        Where += "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                        Where += "   and Hardware.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                    End If

                    ' The exclusion question follows the version branch, so its " and" always
                    ' follows at least the organization condition.
                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Support-group caption plus the node label, the same for both version
                    ' branches.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Flag 1 node: Hardware.SIDFlag1Hardware within the organization, with the
                ' optional exclusion.
                Case TipoNodoAlberoStruttura.GruppoDiFlag1ElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDFlag1Hardware = .Tag.SIDFlag1Hardware

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_flag & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Flag 2 node: same shape, on SIDFlag2Hardware.
                Case TipoNodoAlberoStruttura.GruppoDiFlag2ElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDFlag2Hardware = .Tag.SIDFlag2Hardware

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_flag & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Flag 3 node: same shape, on SIDFlag3Hardware.
                Case TipoNodoAlberoStruttura.GruppoDiFlag3ElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione
                    SIDFlag3Hardware = .Tag.SIDFlag3Hardware

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'"

                    If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        Where += " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If
                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' All three flag cases share one caption, so only the node label distinguishes
                    ' them.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_flag & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Node for the fixed station GUID_POSTAZIONE_CARICO: the station key comes from
                ' that constant, not from the Tag, and no exclusion question is asked.
                Case TipoNodoAlberoStruttura.PostazioneCaricoElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_CARICO.ToString & "'"

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Reuses the station caption, so the title differs from an ordinary station
                    ' list only by the node label.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_postazione & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Lists only hardware at GUID_POSTAZIONE_SCARICO_250, so asking whether to exclude
                ' that station would make no sense and the question is skipped.
                Case TipoNodoAlberoStruttura.PostazioneScaricoElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_postazione & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Year-of-removal node: hardware now at GUID_POSTAZIONE_SCARICO_250, with a
                ' transfer into that station in StoricoTrasferimenti, whose last move falls in the
                ' year shown on the node.
                Case TipoNodoAlberoStruttura.AnnoScaricoElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    ' This join can produce several rows per item, one for each matching transfer
                    ' record; the DISTINCT chosen at the top and the count rebuilt below both
                    ' account for that.
                    Sorgenti += " inner join StoricoTrasferimenti"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = StoricoTrasferimenti.SIDOrganizzazione"
                    Sorgenti += "   and Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware"

                    ' The year comes from the node text. If the text is not an integer, TryParse
                    ' leaves AnnoScarico at 0 and the filter asks for year 0.
                    Integer.TryParse(.Text, AnnoScarico)

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Where += "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Where += "   and year(dbo.FNHardwareLastMove(Hardware.SIDOrganizzazione, Hardware.SIDHardware)) = " & AnnoScarico.ToString

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' Replaces the shared count head instead of appending to it. count(distinct
                    ' Hardware.SIDHardware) counts items, not joined rows, so it equals the number
                    ' of rows the DISTINCT list returns. year() is applied to the value of
                    ' dbo.FNHardwareLastMove for each item.
                    TestoQueryConteggio = "Select count(distinct Hardware.SIDHardware) as NumeroRecord" & Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Caption for the year list plus the node text, which here is also the year
                    ' being filtered.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_postazione_scarico_anno & " " & .Text

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

                ' Hardware whose station lies in the fixed room GUID_ROOM_INGRESSO within the
                ' organization; no exclusion question is asked.
                Case TipoNodoAlberoStruttura.PostazioniInIngressoElencoHardware
                    SIDOrganizzazione = .Tag.SIDOrganizzazione

                    Sorgenti += " inner join Organizzazioni"
                    Sorgenti += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    Sorgenti += " inner join Postazioni"
                    Sorgenti += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    Sorgenti += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    Where += " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Where += "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString & "'"

                    OrderBy += " order by Organizzazioni.DescrizioneOrganizzazione"

                    TestoQueryConteggio += Proiezioni & Sorgenti & Where
                    TestoQuery += Proiezioni & Sorgenti & Where & OrderBy

                    ' Fixed caption with no node text appended.
                    TitoloElenco = My.Resources.Resources.Elenco_oggetti_hardware_per_postazioni_in_ingresso

                    'Invia al modulo principale la richiesta
                    RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeDBServer, NomeDB, _
                                                       ConnectionTimeOut_internal, TestoQueryConteggio, TestoQuery, TitoloElenco)

            End Select

        End With

    End Sub

#End Region

#End Region

End Class
