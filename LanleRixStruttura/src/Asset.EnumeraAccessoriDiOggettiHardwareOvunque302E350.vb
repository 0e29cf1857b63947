' Turns the node selected in Albero into an SQL listing of the hardware items whose model is
' registered as an accessory of the node's model, then hands that query to whoever handles the
' control's query events. Both methods read the server name, database name, database version, node
' type and model keys from the node's Tag. They share the same FROM and JOIN text and choose the
' WHERE keys by node type. The 302 variant builds a full column list plus a matching count
' statement, asks the user whether to keep items at the GUID_POSTAZIONE_SCARICO_250 workstation,
' and raises RichiestaQueryHardware250. The 350 variant sends the FROM, JOIN and WHERE pieces
' separately, always drops that workstation, and raises RichiestaQueryHardware350. Node types
' other than workstation, hardware, global model and master model produce no prompt and no event.
#Region " Imports "

Imports System
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.Forms.ModuliComuni
Imports LanleRix.DBM

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Variables scope inizialization "

#End Region

#Region " ElencoAccessoriDiOggettiHardwareOvunque302 "

    ''' <summary>
    ''' Builds the complete select and count statements for the 302 query event. Albero.SelectedNode
    ''' must be set, because its Tag is read with no check and a Nothing node throws on the first
    ''' access. The Tag members are resolved late-bound, so a Tag object lacking VersioneDataBase,
    ''' TipoNodo, NomeServer or NomeDataBase fails at run time, not at compile time.
    ''' </summary>
    Private Sub EnumeraAccessoriDiOggettiHardwareOvunque302()

        '-------------------------------------------------------------------------------
        '   Enumera gli oggetti accessori per il modello del nodo selezionato 
        '-------------------------------------------------------------------------------

        Dim DBMaster As String = ""
        ' DBMaster receives the Tag's NomeServer and OrgDBMaster its NomeDataBase. Both are passed
        ' unchanged to RecuperaModelloHardware and to the event.
        Dim OrgDBMaster As String = ""

        ' SelectCount and SelectString later receive the very same FROM, JOIN and WHERE text, so
        ' the count describes exactly the rows the listing returns.
        Dim SelectString As String
        Dim SelectCount As String
        Dim SelectFrom As String
        Dim SelectJoin As String
        Dim SelectWhere As String
        Dim SelectOrder As String
        Dim Titolo As String

        Dim nodoSelezionato As TreeNode
        Dim TipoNodo As LanleRix.StoredProcedures.TipoNodoAlberoStruttura = Nothing
        Dim VersioneDBMaster As Version

        ' Every piece starts empty. When the node type matches no case below, they stay that way
        ' and nothing is raised.
        SelectString = ""
        SelectCount = ""
        SelectFrom = ""
        SelectJoin = ""
        SelectWhere = ""
        SelectOrder = ""
        Titolo = ""

        nodoSelezionato = Me.Albero.SelectedNode

        ' VersioneDataBase is not used to build any SQL text here; it is only forwarded with the
        ' event.
        VersioneDBMaster = nodoSelezionato.Tag.VersioneDataBase

        ' TipoNodo selects the WHERE branch below, while NomeServer and NomeDataBase name the
        ' connection target.
        TipoNodo = nodoSelezionato.Tag.TipoNodo
        DBMaster = nodoSelezionato.Tag.NomeServer
        OrgDBMaster = nodoSelezionato.Tag.NomeDataBase

        '---------------------------------------------------------------
        '   Select
        '
        SelectCount = "Select count(*) as NumeroRecord"

        ' The columns are written as text fragments, each starting with a space and ending with a
        ' comma except the last. An added column must keep that comma pattern or the statement
        ' breaks.
        SelectString = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
        SelectString &= " Postazioni.SIDArea, Postazioni.SIDSito,"
        SelectString &= " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
        SelectString &= " Hardware.SIDPostazione, Hardware.SIDHardware,"
        SelectString &= " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
        SelectString &= " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
        SelectString &= " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
        SelectString &= " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
        SelectString &= " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
        SelectString &= " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
        SelectString &= " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
        SelectString &= " Hardware.DataUltimoAggiornamentoAutomatico, "
        SelectString &= " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
        SelectString &= " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
        SelectString &= " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
        SelectString &= " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
        SelectString &= " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
        SelectString &= " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
        SelectString &= " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
        SelectString &= " Hardware.Matricola, Hardware.SerialNumber,"
        SelectString &= " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
        ' The two suser_sname calls turn the stored operator SIDs into login names. They carry no
        ' alias, so those two result columns come back without a name.
        SelectString &= " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
        ' DataScadenzaGaranzia is not read from a column. The database computes it per row with
        ' dbo.FNWarrantyExpiration from the organization and hardware keys.
        SelectString &= " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
        SelectString &= " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
        SelectString &= " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
        SelectString &= " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
        SelectString &= " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
        SelectString &= " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
        SelectString &= " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
        SelectString &= " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"

        '---------------------------------------------------------------
        '   From Join
        '
        SelectFrom = " from ModelliHardwareAccessori"

        ' Hardware is matched on the accessory side of each entry (the ...Accessorio columns), so
        ' every joined row is a hardware item whose type, producer and model are registered as an
        ' accessory. The WHERE clause then fixes the parent side. Organization must match too, so
        ' accessories are never found across organizations.
        SelectJoin = " inner join Hardware"
        SelectJoin &= "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
        SelectJoin &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
        SelectJoin &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
        SelectJoin &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"

        ' Organizzazioni supplies DescrizioneOrganizzazione, which is both listed and used as the
        ' sort key.
        SelectJoin &= " inner join Organizzazioni"
        SelectJoin &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Because this is an inner join on organization plus workstation, a hardware item with no
        ' matching Postazioni row drops out of both the listing and the count.
        SelectJoin &= " inner join Postazioni"
        SelectJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        SelectJoin &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        '---------------------------------------------------------------
        '   WHERE
        '
        Select Case TipoNodo

            ' Elenco accessori per modello hardware associati alla postazione
            Case TipoNodoAlberoStruttura.NodoPostazione, TipoNodoAlberoStruttura.Hardware

                ' Workstation and hardware nodes carry the keys of one specific item in their Tag.
                Dim SIDOrganizzazione As Guid = nodoSelezionato.Tag.SIDOrganizzazione
                Dim SIDHardware As Guid = nodoSelezionato.Tag.SIDHardware
                Dim SIDTipoHardware As Guid = nodoSelezionato.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = nodoSelezionato.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = nodoSelezionato.Tag.SIDModelloHardware

                ' The query is built only when RecuperaModelloHardware returns True. On False the
                ' method ends with no prompt and no event. The same model key variables handed to
                ' it are the ones written into the WHERE clause below.
                If RecuperaModelloHardware(DBMaster,
                                           OrgDBMaster,
                                           SIDOrganizzazione,
                                           SIDHardware,
                                           SIDTipoHardware,
                                           SIDProduttoreHardware,
                                           SIDModelloHardware) = True Then

                    ' The WHERE clause fixes the parent side of the accessory entry to the
                    ' selected model. Example: if model M has accessory models A and B registered,
                    ' the rows are every Hardware item of model A or B in the same organization.
                    ' Guid.ToString gives the hyphenated 36-character form, quoted as a literal
                    ' for comparison with the key columns.
                    SelectWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectWhere &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    SelectWhere &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    SelectWhere &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                    ' The Yes/No prompt is shown on every call. Only a No answer appends the
                    ' exclusion on Hardware.SIDPostazione; Yes leaves items at that workstation in
                    ' the list.
                    If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                        SelectWhere &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If

                    '---------------------------------------------------------------
                    '   ORDER
                    '
                    SelectOrder = " order by Organizzazioni.DescrizioneOrganizzazione"

                    ' The count statement gets no ORDER BY. Ordering a count(*)-only select by
                    ' DescrizioneOrganizzazione would be rejected by SQL Server, since that column
                    ' is neither aggregated nor grouped.
                    SelectCount &= SelectFrom & SelectJoin & SelectWhere
                    ' Appending to SelectString keeps the column list built above, giving one
                    ' statement in the order columns, FROM, joins, WHERE, ORDER BY.
                    SelectString &= SelectFrom & SelectJoin & SelectWhere & SelectOrder

                    '---------------------------------------------------------------
                    '   Titolo
                    '
                    Titolo = My.Resources.Elenco_accessori_per & " " & nodoSelezionato.Text

                    ' This method runs no query itself; the event carries both statements, the
                    ' title and ConnectionTimeOut_internal to the subscriber. With no handler
                    ' attached, RaiseEvent does nothing.
                    RaiseEvent RichiestaQueryHardware250(VersioneDBMaster, DBMaster, OrgDBMaster, ConnectionTimeOut_internal, SelectCount, SelectString, Titolo)
                End If

                ' Elenco accessori per modello hardware
            Case TipoNodoAlberoStruttura.NodoModelliGlobaliHardware

                ' Global model nodes already hold the model keys in their Tag, so this branch
                ' builds the WHERE clause without any lookup.
                Dim SIDOrganizzazione As Guid = nodoSelezionato.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = nodoSelezionato.Tag.SIDTipoHardware  'SIDTipoHardware per riferimento
                Dim SIDProduttoreHardware As Guid = nodoSelezionato.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = nodoSelezionato.Tag.SIDModelloHardware

                SelectWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                ' The prompt behaves exactly as in the workstation branch: only No adds the
                ' exclusion.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    SelectWhere &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                '---------------------------------------------------------------
                '   ORDER
                '
                SelectOrder = " order by Organizzazioni.DescrizioneOrganizzazione"

                ' As above, only the listing statement gets the ORDER BY; the count uses the same
                ' FROM, JOIN and WHERE.
                SelectCount &= SelectFrom & SelectJoin & SelectWhere
                SelectString &= SelectFrom & SelectJoin & SelectWhere & SelectOrder

                '---------------------------------------------------------------
                '   Titolo
                '
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & nodoSelezionato.Text

                ' Unlike the workstation branch, this event is raised without any gate once the
                ' node type matches.
                RaiseEvent RichiestaQueryHardware250(VersioneDBMaster, DBMaster, OrgDBMaster, ConnectionTimeOut_internal, SelectCount, SelectString, Titolo)

                ' Elenco accessori per modello hardware master
            Case TipoNodoAlberoStruttura.NodoModelliMasterHardware

                ' Master model nodes keep their keys in the ...Master members of the Tag. They are
                ' loaded into the same local names so the WHERE text below is identical to the
                ' other branches.
                Dim SIDOrganizzazione As Guid = nodoSelezionato.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = nodoSelezionato.Tag.SIDTipoHardwareMaster
                Dim SIDProduttoreHardware As Guid = nodoSelezionato.Tag.SIDProduttoreHardwareMaster
                Dim SIDModelloHardware As Guid = nodoSelezionato.Tag.SIDModelloHardwareMaster

                SelectWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                ' The prompt again decides whether the GUID_POSTAZIONE_SCARICO_250 exclusion is
                ' appended.
                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    SelectWhere &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                '---------------------------------------------------------------
                '   ORDER
                '
                SelectOrder = " order by Organizzazioni.DescrizioneOrganizzazione"

                SelectCount &= SelectFrom & SelectJoin & SelectWhere
                SelectString &= SelectFrom & SelectJoin & SelectWhere & SelectOrder

                '---------------------------------------------------------------
                '   Titolo
                '
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & nodoSelezionato.Text

                ' The title uses the same resource prefix as the global model case, so those two
                ' lists differ in their title only by the node text.
                RaiseEvent RichiestaQueryHardware250(VersioneDBMaster, DBMaster, OrgDBMaster, ConnectionTimeOut_internal, SelectCount, SelectString, Titolo)

        End Select

    End Sub

#End Region
#Region " ElencoAccessoriDiOggettiHardwareOvunque350 "

    ''' <summary>
    ''' Builds only the FROM, JOIN and WHERE pieces for the 350 query event; no column list, count
    ''' or ORDER BY is built here. The same SelectedNode and late-bound Tag preconditions apply as
    ''' in the 302 variant.
    ''' </summary>
    Private Sub EnumeraAccessoriDiOggettiHardwareOvunque350()

        '-------------------------------------------------------------------------------
        '   Enumera gli oggetti accessori per il modello del nodo selezionato 
        '-------------------------------------------------------------------------------

        Dim VisualizzaDestinazioneCambioProprietaMassivo As Boolean = False
        ' VisualizzaDestinazioneCambioProprietaMassivo, declared just above, is never changed.
        ' Each branch therefore appends the GUID_POSTAZIONE_SCARICO_250 exclusion, and no prompt
        ' is shown.
        Dim DBMaster As String = ""
        Dim OrgDBMaster As String = ""

        Dim SelectFrom As String
        Dim SelectJoin As String
        Dim SelectWhere As String
        Dim Titolo As String

        Dim nodoSelezionato As TreeNode
        Dim TipoNodo As LanleRix.StoredProcedures.TipoNodoAlberoStruttura = Nothing
        Dim VersioneDBMaster As Version

        ' Each piece begins with its own leading space, so the pieces can be joined in order
        ' without running words together.
        SelectFrom = ""
        SelectJoin = ""
        SelectWhere = ""
        Titolo = ""

        nodoSelezionato = Me.Albero.SelectedNode

        VersioneDBMaster = nodoSelezionato.Tag.VersioneDataBase

        TipoNodo = nodoSelezionato.Tag.TipoNodo
        DBMaster = nodoSelezionato.Tag.NomeServer
        OrgDBMaster = nodoSelezionato.Tag.NomeDataBase

        '---------------------------------------------------------------
        '   From Join
        '
        SelectFrom = " from ModelliHardwareAccessori"

        ' This join text repeats the 302 variant word for word. Changing one copy without the
        ' other makes the two events list different rows for the same node.
        SelectJoin = " inner join Hardware"
        SelectJoin &= "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
        SelectJoin &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
        SelectJoin &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
        SelectJoin &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"

        SelectJoin &= " inner join Organizzazioni"
        SelectJoin &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        SelectJoin &= " inner join Postazioni"
        SelectJoin &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        SelectJoin &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        '---------------------------------------------------------------
        '   WHERE
        '
        Select Case TipoNodo

            ' Elenco accessori per modello hardware associati alla postazione
            Case TipoNodoAlberoStruttura.NodoPostazione, TipoNodoAlberoStruttura.Hardware

                Dim SIDOrganizzazione As Guid = nodoSelezionato.Tag.SIDOrganizzazione
                Dim SIDHardware As Guid = nodoSelezionato.Tag.SIDHardware
                Dim SIDTipoHardware As Guid = nodoSelezionato.Tag.SIDTipoHardware
                Dim SIDProduttoreHardware As Guid = nodoSelezionato.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = nodoSelezionato.Tag.SIDModelloHardware

                ' The same gate applies as in the 302 variant: a False result from
                ' RecuperaModelloHardware ends the method silently.
                If RecuperaModelloHardware(DBMaster,
                                           OrgDBMaster,
                                           SIDOrganizzazione,
                                           SIDHardware,
                                           SIDTipoHardware,
                                           SIDProduttoreHardware,
                                           SIDModelloHardware) = True Then

                    SelectWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SelectWhere &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    SelectWhere &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    SelectWhere &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                    ' The flag is always False here, so this condition always holds.
                    If Not VisualizzaDestinazioneCambioProprietaMassivo Then
                        SelectWhere &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    End If

                    '---------------------------------------------------------------
                    '   Titolo
                    '
                    Titolo = My.Resources.Elenco_accessori_per & " " & nodoSelezionato.Text

                    ' The False argument is a fixed literal in every branch. FROM, JOIN and WHERE
                    ' travel as three separate strings rather than one statement.
                    RaiseEvent RichiestaQueryHardware350(VersioneDBMaster,
                                                         DBMaster,
                                                         OrgDBMaster,
                                                         ConnectionTimeOut_internal,
                                                         False,
                                                         SelectFrom,
                                                         SelectJoin,
                                                         SelectWhere,
                                                         Titolo)
                End If

                ' Elenco accessori per modello hardware
            Case TipoNodoAlberoStruttura.NodoModelliGlobaliHardware

                ' Keys come straight from the global model node's Tag, with no lookup.
                Dim SIDOrganizzazione As Guid = nodoSelezionato.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = nodoSelezionato.Tag.SIDTipoHardware  'SIDTipoHardware per riferimento
                Dim SIDProduttoreHardware As Guid = nodoSelezionato.Tag.SIDProduttoreHardware
                Dim SIDModelloHardware As Guid = nodoSelezionato.Tag.SIDModelloHardware

                SelectWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                ' The exclusion is appended unconditionally, for the same reason as in the
                ' workstation branch.
                If Not VisualizzaDestinazioneCambioProprietaMassivo Then
                    SelectWhere &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                '---------------------------------------------------------------
                '   Titolo
                '
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & nodoSelezionato.Text

                ' Raised as soon as this node type matches, with no gate.
                RaiseEvent RichiestaQueryHardware350(VersioneDBMaster,
                                                     DBMaster,
                                                     OrgDBMaster,
                                                     ConnectionTimeOut_internal,
                                                     False,
                                                     SelectFrom,
                                                     SelectJoin,
                                                     SelectWhere,
                                                     Titolo)

                ' Elenco accessori per modello hardware master
            Case TipoNodoAlberoStruttura.NodoModelliMasterHardware

                ' The ...Master Tag members fill the shared local names, so the WHERE text matches
                ' the other branches.
                Dim SIDOrganizzazione As Guid = nodoSelezionato.Tag.SIDOrganizzazione
                Dim SIDTipoHardware As Guid = nodoSelezionato.Tag.SIDTipoHardwareMaster
                Dim SIDProduttoreHardware As Guid = nodoSelezionato.Tag.SIDProduttoreHardwareMaster
                Dim SIDModelloHardware As Guid = nodoSelezionato.Tag.SIDModelloHardwareMaster

                SelectWhere = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                SelectWhere &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                If Not VisualizzaDestinazioneCambioProprietaMassivo Then
                    SelectWhere &= " and Hardware.SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                End If

                '---------------------------------------------------------------
                '   Titolo
                '
                Titolo = My.Resources.Elenco_accessori_per_modello_hardware & " " & nodoSelezionato.Text

                ' The event carries the same argument layout in all three branches; only the WHERE
                ' keys and the title prefix differ.
                RaiseEvent RichiestaQueryHardware350(VersioneDBMaster,
                                                     DBMaster,
                                                     OrgDBMaster,
                                                     ConnectionTimeOut_internal,
                                                     False,
                                                     SelectFrom,
                                                     SelectJoin,
                                                     SelectWhere,
                                                     Titolo)

        End Select

    End Sub

#End Region

End Class
