' Opens a list of the accessories for the hardware model behind the node selected in the Albero
' tree of the Asset control. The server, database, database version and model keys are read
' late-bound from the node's Tag. The code builds two SQL texts from shared pieces: a count query
' and a detail query over Hardware rows whose type, producer and model match an accessory entry of
' that master model. It asks the user whether to include items at the write-off station. It then
' raises RichiestaQueryHardware250 so a handler can run both queries and show the result under a
' window title.
Imports LanleRix.ModuliComuni.MyResourcesFunzioni
Imports LanleRix.ModuliComuni.FunzioniGenericheDB
Imports LanleRix.ModuliComuni.FunzioniGenericheInterfacciaUtente
Imports LanleRix.ModuliComuni.FunzioniGenericheConnessioni
Imports LanleRix.ModuliComuni.FunzioniGeneriche
Imports LanleRix.ModuliComuni.FunzioniGenericheDBNoSQLite
Imports LanleRix.ModuliComuni.FunzioniGenericheBeta
Imports LanleRix.Registry.ModuloLetturaScritturaRegistry
Imports rh = LanleRix.ModuliComuni.RichiestaHardware
Imports ril = LanleRix.ModuliComuni.RichiestaInterrogazioneLavorazioni
Imports sp = LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.FunzioniGenericheSecurity
Imports LanleRix.Forms
Imports sm = LanleRix.SimCardTypes
Imports mr = BrariDex.MetodiRemoti.ModuloRALBETOComplete.MetodiRemoti.ModuloRALBETOMetodiRemoti

Imports System.Collections.Concurrent
Imports System.Data.Common
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the count and detail queries for the selected node and hands them off through an
    ''' event; this method runs no query itself. Node types other than the three handled cases fall
    ''' through the Select Case, so no prompt is shown and no event is raised.
    ''' </summary>
    Private Sub EnumeraAccessoriDiOggettiHardwareOvunque301()
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""

        Dim TestoQuery As String = ""
        Dim TestoConteggioQuery As String = ""
        Dim ClausolaFrom As String = ""
        Dim ClausolaJoin As String = ""
        Dim ClausolaWhere As String = ""
        Dim ClausolaOrderBy As String = ""

        Dim Campi As String = ""
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = New TipoNodoAlberoStruttura

        Dim VersioneDB As Version
        ' A node must be selected and its Tag must expose these members, because the reads are
        ' late-bound and are resolved only at run time.
        NodoCorrente = Albero.SelectedNode
        VersioneDB = NodoCorrente.Tag.VersioneDataBase
        TipoNodo = NodoCorrente.Tag.TipoNodo
        NomeServer = NodoCorrente.Tag.NomeServer
        NomeDataBase = NodoCorrente.Tag.NomeDataBase

        ' Only the FROM, JOIN and WHERE pieces are appended here later, so the count and the
        ' detail list always cover the same rows.
        TestoConteggioQuery = "Select count(*) as NumeroRecord"

        ' Many columns are unaliased, so the handler that receives the query must read them by
        ' position rather than by name.
        Campi = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
        Campi = Campi & " Postazioni.SIDArea, Postazioni.SIDSito,"
        Campi = Campi & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
        Campi = Campi & " Hardware.SIDPostazione, Hardware.SIDHardware,"
        Campi = Campi & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        Campi = Campi & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
        Campi = Campi & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
        Campi = Campi & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
        Campi = Campi & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
        Campi = Campi & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
        Campi = Campi & " Hardware.DataUltimoAggiornamentoAutomatico, "
        Campi = Campi & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
        Campi = Campi & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
        Campi = Campi & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
        Campi = Campi & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
        Campi = Campi & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
        Campi = Campi & " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
        Campi = Campi & " Hardware.Matricola, Hardware.SerialNumber,"
        Campi = Campi & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
        ' suser_sname turns the stored operator security identifier into a login name; the same is
        ' done for the creator a few columns below.
        Campi = Campi & " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
        ' The warranty expiry is computed per row by a database function and exposed under the
        ' alias DataScadenzaGaranzia.
        Campi = Campi & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
        Campi = Campi & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
        Campi = Campi & " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
        Campi = Campi & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"

        ClausolaFrom = " from ModelliHardwareAccessori"

        ' The accessory entry names an accessory type, producer and model; this join keeps every
        ' Hardware item of that exact model within the same organization, so each matching
        ' physical unit becomes one row.
        ClausolaJoin = " inner join Hardware"
        ClausolaJoin = ClausolaJoin & "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
        ClausolaJoin = ClausolaJoin & "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
        ClausolaJoin = ClausolaJoin & "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
        ClausolaJoin = ClausolaJoin & "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
        ' Because these are inner joins, any hardware without a matching organization or
        ' workstation row drops out of both the count and the list.
        ClausolaJoin = ClausolaJoin & " inner join Organizzazioni"
        ClausolaJoin = ClausolaJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ClausolaJoin = ClausolaJoin & " inner join Postazioni"
        ClausolaJoin = ClausolaJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        ClausolaJoin = ClausolaJoin & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        Select Case TipoNodo
            Case TipoNodoAlberoStruttura.ModelloHardware
                Dim SIDOrganizzazione As Guid
                Dim SIDHardware As Guid
                Dim SIDTipoHardware As Guid
                Dim SIDProduttoreHardware As Guid
                Dim SIDModelloHardware As Guid
                SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                SIDHardware = NodoCorrente.Tag.SIDHardware
                SIDTipoHardware = NodoCorrente.Tag.SIDTipoHardware
                SIDProduttoreHardware = NodoCorrente.Tag.SIDProduttoreHardware
                SIDModelloHardware = NodoCorrente.Tag.SIDModelloHardware
                ' When the node carries a real hardware key, RecuperaModelloHardware must succeed,
                ' or the method leaves before the prompt and before any event. With GUID_NULLO the
                ' model keys come straight from the Tag.
                If SIDHardware <> FunzioniRentador.GUID_NULLO AndAlso (Not RecuperaModelloHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)) Then
                    Exit Sub
                End If

                ' The filter is on the master columns of ModelliHardwareAccessori, not on the
                ' accessory columns used in the join. Each Guid is inlined as a quoted
                ' 36-character hyphenated string, for example
                ' '00000000-0000-0000-0000-000000000000'.
                ClausolaWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                ' Answering No adds a condition that drops hardware assigned to the write-off
                ' workstation GUID_POSTAZIONE_SCARICO_250. Answering Yes leaves the filter
                ' unchanged, so those items stay in the list.
                If (MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No) Then
                    ClausolaWhere = ClausolaWhere & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                ClausolaOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                ' The count text gets no ORDER BY. Ordering cannot change a count, and SQL Server
                ' would reject ordering an aggregate query by a column it does not group.
                TestoConteggioQuery = TestoConteggioQuery & ClausolaFrom & ClausolaJoin & ClausolaWhere

                TestoQuery = Campi & ClausolaFrom & ClausolaJoin & ClausolaWhere & ClausolaOrderBy
                ' The title joins the resource text and the node's visible text with a single
                ' space.
                Dim TitoloFinestra As String = My.Resources.Elenco_accessori_per & " " & NodoCorrente.Text

                ' The version, connection target and ConnectionTimeOut_internal travel with the
                ' queries, so the handler needs no access to the tree node.
                RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TestoConteggioQuery, TestoQuery, TitoloFinestra)
            ' Unlike the model case, this branch does no lookup, so the four keys must already be
            ' present on the Tag.
            Case TipoNodoAlberoStruttura.SottoModelloHardware
                Dim SIDOrganizzazione As Guid
                Dim SIDTipoHardware As Guid
                Dim SIDProduttoreHardware As Guid
                Dim SIDModelloHardware As Guid
                SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                SIDTipoHardware = NodoCorrente.Tag.SIDTipoHardware
                SIDProduttoreHardware = NodoCorrente.Tag.SIDProduttoreHardware
                SIDModelloHardware = NodoCorrente.Tag.SIDModelloHardware

                ' The WHERE text repeats the model case piece by piece. If you change the filter,
                ' change it in all three branches so the lists stay consistent.
                ClausolaWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                ' The prompt is asked again in every branch, so each request shows the question
                ' once before its event is raised.
                If (MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No) Then
                    ClausolaWhere = ClausolaWhere & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                ClausolaOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                TestoConteggioQuery = TestoConteggioQuery & ClausolaFrom & ClausolaJoin & ClausolaWhere

                TestoQuery = Campi & ClausolaFrom & ClausolaJoin & ClausolaWhere & ClausolaOrderBy
                ' This branch and the category branch share the per-model title resource, while
                ' the model branch uses the shorter one.
                Dim TitoloFinestra As String = My.Resources.Elenco_accessori_per_modello_hardware & " " & NodoCorrente.Text

                RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TestoConteggioQuery, TestoQuery, TitoloFinestra)
            Case TipoNodoAlberoStruttura.CategoriaHardware
                ' A category node keeps its master model under the ...Master members. These keys
                ' fill the same master-column filter as the other branches, so the resulting list
                ' has the same shape.
                Dim SIDOrganizzazione As Guid = NodoCorrente.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = NodoCorrente.Tag.SIDTipoHardwareMaster
                Dim SIDProduttoreHardware As Guid = NodoCorrente.Tag.SIDProduttoreHardwareMaster
                Dim SIDModelloHardware As Guid = NodoCorrente.Tag.SIDModelloHardwareMaster

                ClausolaWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                ClausolaWhere = ClausolaWhere & "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                ' The write-off exclusion works as in the other branches: on No the condition is
                ' appended to the WHERE text before the count and detail texts are assembled.
                If (MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No) Then
                    ClausolaWhere = ClausolaWhere & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                ClausolaOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                TestoConteggioQuery = TestoConteggioQuery & ClausolaFrom & ClausolaJoin & ClausolaWhere

                TestoQuery = Campi & ClausolaFrom & ClausolaJoin & ClausolaWhere & ClausolaOrderBy
                Dim TitoloFinestra As String = My.Resources.Elenco_accessori_per_modello_hardware & " " & NodoCorrente.Text

                ' The event is raised only after both texts are complete, so the handler always
                ' receives a matching pair built from one WHERE clause.
                RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, TestoConteggioQuery, TestoQuery, TitoloFinestra)
        End Select
    End Sub

End Class
