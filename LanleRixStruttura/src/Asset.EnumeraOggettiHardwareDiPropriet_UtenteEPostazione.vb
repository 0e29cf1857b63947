' Builds SQL that lists the hardware records tied to the workstation, or to the domain user,
' selected in the Albero tree, and hands that SQL to the hosting form through events instead of
' running it here. Every method reads the server, database, version, organization and workstation
' from the selected node's Tag, so a node must be selected and its Tag must expose those members.
' The 302 methods assemble a complete count query and a complete ordered select and raise
' RichiestaQueryHardware250. The 350 methods pass only the from, join and where fragments to
' RichiestaQueryHardware350. The user variants first resolve a domain identifier through
' TrovaSIDStringa.
Imports LanleRix.ModuliComuni.Gestione
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ServiceProcess
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures.ManagerSP
Imports LanleRix.DBM
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.ModuliStampa
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports LanleRix.StoredProcedures.ManageForm


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Gestione Elenco Hardware di Utente (302) e di Postazione (250/350) "

    ''' <summary>
    ''' Lists hardware whose owner workstation is associated with the domain user of the selected
    ''' node, and builds both a count query and a full select for the handler of
    ''' RichiestaQueryHardware250.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareDiProprietàDellUtente302()
        'Elenca gli oggetti hardware rilevati dall'associazione con la versione 3.0.2 del database

        Dim NomeServer, NomeDataBase As String
        Dim SIDOrganizzazione, SIDPostazione As Guid
        Dim OggettoSelezionato As TreeNode
        Dim VersioneDB As Version
        Dim TipoNodo As Integer

        Dim TestoQuery As String = ""

        Dim SQLQueryCountRecord As String = ""
        Dim SQLQuerySelectAll As String = ""
        Dim SQLQueryFromAll As String = ""
        Dim SQLQueryJoinAll As String = ""
        Dim SQLQueryWhere As String = ""
        Dim SQLQueryOrderBy As String = ""
        Dim TitoloLista As String = ""
        Dim SIDDominio As String = ""

        ' Tag is read by late binding, so a Tag missing any of these members fails at run time
        ' rather than at compile time; the With block also keeps .Text available for the list
        ' title further down.
        With Albero.SelectedNode
            'Acquisizione dei dati del Nodo
            VersioneDB = .Tag.VersioneDataBase
            TipoNodo = .Tag.TipoNodo
            NomeServer = .Tag.NomeServer
            NomeDataBase = .Tag.NomeDataBase
            SIDOrganizzazione = .Tag.SIDOrganizzazione
            SIDPostazione = .Tag.SIDPostazione
            'Identificazione dell'utente
            SIDDominio = TrovaSIDStringa(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
            ' Trimming strips padding around the returned value, which is pasted straight after
            ' the 0x prefix; for example " 0A1B " becomes "0A1B" and the filter reads "= 0x0A1B".
            SIDDominio = Trim(SIDDominio)


            'Composizione della query
            SQLQueryCountRecord = "Select count(*) as NumeroRecord"

            ' The column list matches the one in the workstation variant, so the event handler
            ' gets one column layout whichever 302 method raised the event; the Postazioni columns
            ' come from whichever workstation the join below picks.
            SQLQuerySelectAll = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
            SQLQuerySelectAll += " Postazioni.SIDArea, Postazioni.SIDSito,"
            SQLQuerySelectAll += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            SQLQuerySelectAll += " Hardware.SIDPostazione, Hardware.SIDHardware,"
            SQLQuerySelectAll += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
            SQLQuerySelectAll += " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
            SQLQuerySelectAll += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
            SQLQuerySelectAll += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
            SQLQuerySelectAll += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
            SQLQuerySelectAll += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
            SQLQuerySelectAll += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
            SQLQuerySelectAll += " Hardware.DataUltimoAggiornamentoAutomatico, "
            SQLQuerySelectAll += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
            SQLQuerySelectAll += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
            SQLQuerySelectAll += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
            SQLQuerySelectAll += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
            SQLQuerySelectAll += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
            SQLQuerySelectAll += " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
            SQLQuerySelectAll += " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
            SQLQuerySelectAll += " Hardware.Matricola, Hardware.SerialNumber,"
            SQLQuerySelectAll += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
            ' suser_sname turns the stored operator SID into a login name on the server; this
            ' column and the creation one below have no alias, so a consumer can only find them by
            ' position.
            SQLQuerySelectAll += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
            ' Warranty expiry is computed for each row by a database function rather than read
            ' from a stored column.
            SQLQuerySelectAll += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
            SQLQuerySelectAll += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
            SQLQuerySelectAll += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
            SQLQuerySelectAll += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
            SQLQuerySelectAll += " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
            SQLQuerySelectAll += " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
            SQLQuerySelectAll += " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
            SQLQuerySelectAll += " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware,"
            SQLQuerySelectAll += " Postazioni.Contenitore"

            SQLQueryFromAll = " from Hardware"

            ' Inner joins drop hardware whose organization row or owner workstation row is
            ' missing, so such records appear in neither the count nor the list.
            SQLQueryJoinAll = " inner join Organizzazioni"
            SQLQueryJoinAll += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            SQLQueryJoinAll += " inner join Postazioni"
            SQLQueryJoinAll += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            ' Joining on SIDPostazioneProprietario makes Postazioni describe the owning
            ' workstation, which is where the user association below is checked; area, site,
            ' building, floor and room are therefore those of the owner, not of
            ' Hardware.SIDPostazione.
            SQLQueryJoinAll += "  and Hardware.SIDPostazioneProprietario = Postazioni.SIDPostazione)"

            ' Guid.ToString gives the hyphenated 36-character form, which SQL Server converts from
            ' the quoted string to compare with the organization key.
            SQLQueryWhere = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            ' The identifier is appended as a bare hexadecimal binary literal, so it must hold
            ' only hex digits and no quotes; SQL Server compares it as binary data with the stored
            ' association.
            SQLQueryWhere += "   and Postazioni.SIDUtenteDominioAssociato = 0x" + SIDDominio

            ' Order by is kept separate so it is appended only to the select; adding it to
            ' count(*) would be rejected by SQL Server, because the ordered column is neither
            ' aggregated nor grouped.
            SQLQueryOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

            ' Both queries share the same from, join and where text, so the count matches the rows
            ' the select returns.
            SQLQueryCountRecord += SQLQueryFromAll + SQLQueryJoinAll + SQLQueryWhere
            SQLQuerySelectAll += SQLQueryFromAll + SQLQueryJoinAll + SQLQueryWhere + SQLQueryOrderBy


            ' The title joins a localized resource string with the caption of the selected node.
            TitoloLista = My.Resources.Elenco_oggetti_hardware_di_proprietà_dell_utente + " " + .Text

            ' Nothing runs here; the handler receives the server, database, timeout and both
            ' queries, and must do the connecting and filling itself.
            RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SQLQueryCountRecord, SQLQuerySelectAll, TitoloLista)

        End With

    End Sub

    ''' <summary>
    ''' Makes the same selection as the 302 user method, but builds only the from, join and where
    ''' fragments; the handler of RichiestaQueryHardware350 supplies its own columns and ordering.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareDiProprietàDellUtente350()
        'Elenca gli oggetti hardware rilevati dall'associazione con la versione 3.5.0 del database

        Dim NomeServer, NomeDataBase As String
        Dim SIDOrganizzazione, SIDPostazione As Guid
        Dim OggettoSelezionato As TreeNode
        Dim VersioneDB As Version
        Dim TipoNodo As Integer
        Dim TestoQuery As String = ""

        Dim SQLQueryFromAll As String = ""
        Dim SQLQueryJoinAll As String = ""
        Dim SQLQueryWhere As String = ""
        Dim TitoloLista As String = ""
        Dim SIDDominio As String = ""

        With Albero.SelectedNode
            'Acquisizione dei dati del Nodo
            VersioneDB = .Tag.VersioneDataBase
            TipoNodo = .Tag.TipoNodo
            NomeServer = .Tag.NomeServer
            NomeDataBase = .Tag.NomeDataBase
            SIDOrganizzazione = .Tag.SIDOrganizzazione
            SIDPostazione = .Tag.SIDPostazione
            'Identificazione dell'utente
            SIDDominio = TrovaSIDStringa(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
            SIDDominio = Trim(SIDDominio)


            'Composizione della query
            SQLQueryFromAll = " from Hardware"

            ' The join must stay on SIDPostazioneProprietario here as well, because the where
            ' clause filters a Postazioni column that refers to the owning workstation only
            ' through this join.
            SQLQueryJoinAll = " inner join Organizzazioni"
            SQLQueryJoinAll += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            SQLQueryJoinAll += " inner join Postazioni"
            SQLQueryJoinAll += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            SQLQueryJoinAll += "  and Hardware.SIDPostazioneProprietario = Postazioni.SIDPostazione)"

            SQLQueryWhere = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            ' Uses the same bare hex literal as the 302 variant, built from the trimmed
            ' identifier.
            SQLQueryWhere += "   and Postazioni.SIDUtenteDominioAssociato = 0x" + SIDDominio

            TitoloLista = My.Resources.Elenco_oggetti_hardware_di_proprietà_dell_utente + " " + .Text

            ' Both 350 methods pass the literal False as the fifth argument, and pass the
            ' fragments separately in from, join, where order.
            RaiseEvent RichiestaQueryHardware350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, False, SQLQueryFromAll, SQLQueryJoinAll, SQLQueryWhere, TitoloLista)

        End With

    End Sub

    ''' <summary>
    ''' Lists hardware whose owner is the selected workstation; no domain lookup is needed because
    ''' the workstation key is already in the Tag.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareDiProprietàDellaPostazione302()
        'Elenca gli oggetti hardware rilevati dall'associazione con la versione 3.0.2 del database

        Dim NomeServer, NomeDataBase As String
        Dim SIDOrganizzazione, SIDPostazione As Guid
        Dim OggettoSelezionato As TreeNode
        Dim VersioneDB As Version
        Dim TipoNodo As Integer
        Dim TestoQuery As String = ""

        Dim SQLQueryCountRecord As String = ""
        Dim SQLQuerySelectAll As String = ""
        Dim SQLQueryFromAll As String = ""
        Dim SQLQueryJoinAll As String = ""
        Dim SQLQueryWhere As String = ""
        Dim SQLQueryOrderBy As String = ""
        Dim TitoloLista As String = ""

        ' Unlike the user variants, this method does not call TrovaSIDStringa; the filter uses the
        ' workstation Guid directly.
        With Albero.SelectedNode
            'Acquisizione dei dati del Nodo
            VersioneDB = .Tag.VersioneDataBase
            TipoNodo = .Tag.TipoNodo
            NomeServer = .Tag.NomeServer
            NomeDataBase = .Tag.NomeDataBase
            SIDOrganizzazione = .Tag.SIDOrganizzazione
            SIDPostazione = .Tag.SIDPostazione

            'Composizione della query
            SQLQueryCountRecord = "Select count(*) as NumeroRecord"

            ' Same column list as the user variant; changing one list without the other would give
            ' the shared handler two different layouts.
            SQLQuerySelectAll = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
            SQLQuerySelectAll += " Postazioni.SIDArea, Postazioni.SIDSito,"
            SQLQuerySelectAll += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            SQLQuerySelectAll += " Hardware.SIDPostazione, Hardware.SIDHardware,"
            SQLQuerySelectAll += " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
            SQLQuerySelectAll += " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
            SQLQuerySelectAll += " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
            SQLQuerySelectAll += " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
            SQLQuerySelectAll += " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
            SQLQuerySelectAll += " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
            SQLQuerySelectAll += " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
            SQLQuerySelectAll += " Hardware.DataUltimoAggiornamentoAutomatico, "
            SQLQuerySelectAll += " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
            SQLQuerySelectAll += " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
            SQLQuerySelectAll += " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
            SQLQuerySelectAll += " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
            SQLQuerySelectAll += " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
            SQLQuerySelectAll += " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
            SQLQuerySelectAll += " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
            SQLQuerySelectAll += " Hardware.Matricola, Hardware.SerialNumber,"
            SQLQuerySelectAll += " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
            SQLQuerySelectAll += " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
            SQLQuerySelectAll += " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
            SQLQuerySelectAll += " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
            SQLQuerySelectAll += " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
            SQLQuerySelectAll += " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
            SQLQuerySelectAll += " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
            SQLQuerySelectAll += " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
            SQLQuerySelectAll += " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
            SQLQuerySelectAll += " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware,"
            SQLQuerySelectAll += " Postazioni.Contenitore"

            SQLQueryFromAll = " from Hardware"

            SQLQueryJoinAll = " inner join Organizzazioni"
            SQLQueryJoinAll += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            SQLQueryJoinAll += " inner join Postazioni"
            SQLQueryJoinAll += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            ' Here Postazioni is joined on Hardware.SIDPostazione, so the location columns
            ' describe the workstation recorded on the item itself, while ownership is filtered
            ' separately in the where clause; an item owned by the selected workstation but
            ' recorded on another one shows the other one's location.
            SQLQueryJoinAll += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

            SQLQueryWhere = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            ' An item appears when its owner key equals the selected workstation, even if it is
            ' recorded on a different workstation, provided that workstation exists in Postazioni
            ' for the same organization.
            SQLQueryWhere += "   and Hardware.SIDPostazioneProprietario = '" + SIDPostazione.ToString + "'"

            SQLQueryOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

            ' As in the user variant, count and select share the same text up to the order by,
            ' which only the select receives.
            SQLQueryCountRecord += SQLQueryFromAll + SQLQueryJoinAll + SQLQueryWhere
            SQLQuerySelectAll += SQLQueryFromAll + SQLQueryJoinAll + SQLQueryWhere + SQLQueryOrderBy


            ' The title uses the workstation resource string followed by the node caption.
            TitoloLista = My.Resources.Elenco_oggetti_hardware_di_proprietà_della_postazione + " " + .Text

            ' Same event and argument order as the 302 user method, so the handler treats both
            ' lists alike.
            RaiseEvent RichiestaQueryHardware250(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, SQLQueryCountRecord, SQLQuerySelectAll, TitoloLista)

        End With

    End Sub

    ''' <summary>
    ''' Fragment-only counterpart of the 302 workstation method, passed on through
    ''' RichiestaQueryHardware350.
    ''' </summary>
    Private Sub EnumeraOggettiHardwareDiProprietàDellaPostazione350()
        'Elenca gli oggetti hardware rilevati dall'associazione con la versione 3.5.0 del database

        Dim NomeServer, NomeDataBase As String
        Dim SIDOrganizzazione, SIDPostazione As Guid
        Dim OggettoSelezionato As TreeNode
        Dim VersioneDB As Version
        Dim TipoNodo As Integer
        Dim TestoQuery As String = ""

        Dim SQLQueryFromAll As String = ""
        Dim SQLQueryJoinAll As String = ""
        Dim SQLQueryWhere As String = ""
        Dim TitoloLista As String = ""

        With Albero.SelectedNode
            'Acquisizione dei dati del Nodo
            VersioneDB = .Tag.VersioneDataBase
            TipoNodo = .Tag.TipoNodo
            NomeServer = .Tag.NomeServer
            NomeDataBase = .Tag.NomeDataBase
            SIDOrganizzazione = .Tag.SIDOrganizzazione
            SIDPostazione = .Tag.SIDPostazione

            'Composizione della query
            SQLQueryFromAll = " from Hardware"

            SQLQueryJoinAll = " inner join Organizzazioni"
            SQLQueryJoinAll += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            SQLQueryJoinAll += " inner join Postazioni"
            SQLQueryJoinAll += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            ' The join and the filter below match the 302 workstation method, so both database
            ' versions select the same rows.
            SQLQueryJoinAll += "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

            SQLQueryWhere = " where Hardware.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
            SQLQueryWhere += "   and Hardware.SIDPostazioneProprietario = '" + SIDPostazione.ToString + "'"

            TitoloLista = My.Resources.Elenco_oggetti_hardware_di_proprietà_della_postazione + " " + .Text

            ' Because only fragments are passed, any column the handler selects must come from
            ' Hardware, Organizzazioni or Postazioni as joined here.
            RaiseEvent RichiestaQueryHardware350(VersioneDB, NomeServer, NomeDataBase, ConnectionTimeOut_internal, False, SQLQueryFromAll, SQLQueryJoinAll, SQLQueryWhere, TitoloLista)

        End With

    End Sub

#End Region

End Class
