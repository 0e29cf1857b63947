' Builds two SQL Server queries over the Hardware table for the node selected in the Albero tree,
' then hands them to listeners of the RichiestaQueryHardware250 event together with connection
' details and a report title. The node's Tag supplies the database version, server, database name,
' node kind and the identifiers that kind needs. The node kind picks the joins and the filter. One
' query counts rows and the other returns the detail columns, and both are built from the same
' FROM and WHERE text so the count agrees with the list. For many node kinds a Yes/No prompt
' decides whether hardware at GUID_POSTAZIONE_SCARICO_250 is left out, and the database version
' changes some filters.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports LanleRix.Registry.RegUtil
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.Forms.CrystalControl
Imports LanleRix.Struttura.ConstantsOSLT
Imports LanleRix.Forms
Imports LanleRix.Struttura.ConstantsSistemi
Imports LanleRix.Struttura.ConstantsAccessorioHardware
Imports LanleRix.Struttura.ConstantsOSSoftware
Imports LanleRix.Struttura.ConstantsHardware
Imports LanleRix.StoredProcedures

Partial Public Class Asset
  Inherits UserControl

#Region " Query "

#Region " Report "

  ''' <summary>
  ''' Takes no arguments and returns nothing; its only output is the raised event. It needs
  ''' Albero.SelectedNode to be set, and that node's Tag must expose the members read below. Each
  ''' call builds all the text from scratch, so nothing carries over between calls. A node kind with
  ''' no matching Case falls through the Select without building queries or raising the event.
  ''' Several branches show a modal MsgBox first, so the event waits until the user answers.
  ''' </summary>
  Private Sub EnumeraOggettiHardwareOvunque250()
    ' These are read from the node's Tag and passed through to the event unchanged. They never
    ' appear in the SQL text, so the database the queries run against is chosen entirely by the
    ' event's listener from these values.
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""

    'dichiarazione variabili
    Dim SelectStatement1 As String = ""
    ' SelectStatement1 becomes the row-count query and SelectStatement2 the detail query. Both get
    ' the same FromStatement and WhereStatement appended, so the count and the list cover the same
    ' joined rows. Only the detail query gets OrderByStatement, because ordering cannot change a
    ' count.
    Dim SelectStatement2 As String = ""
    ' Starts as " from Hardware", and each Case appends its joins. Every fragment in this method
    ' begins with a space, so plain concatenation keeps SQL tokens apart. For example, "Select
    ' count(*) as NumeroRecord" & " from Hardware" gives valid text with no extra separator.
    Dim FromStatement As String = ""
    ' Stays empty only in the global listing when the user answers Yes to the prompt. The queries
    ' then have no where clause and cover all hardware that survives the joins.
    Dim WhereStatement As String = ""
    ' Every Case sets this to the same organization-description ordering. It is appended to the
    ' detail query only.
    Dim OrderByStatement As String = ""
    ' Report title passed to the event. Most cases build it from a localized resource plus the
    ' node's display text.
    Dim Titolo As String = ""

    ' Each numbered identifier starts as a new Guid and is overwritten from the Tag by the Case
    ' that uses it. Only one Case runs per call, so a variable shared by several cases cannot leak
    ' a value between them. SIDOrganizzazione1, for example, is filled by the organization,
    ' first-level cost centre, coverage, priority and three flag cases.
    Dim SIDOrganizzazione1 As New Guid
    Dim SIDOrganizzazione2 As New Guid
    Dim SIDOrganizzazione3 As New Guid
    Dim SIDOrganizzazione4 As New Guid
    Dim SIDOrganizzazione5 As New Guid
    Dim SIDOrganizzazione6 As New Guid
    Dim SIDOrganizzazione7 As New Guid
    Dim SIDOrganizzazione8 As New Guid
    Dim SIDOrganizzazione9 As New Guid
    Dim SIDOrganizzazione10 As New Guid
    Dim SIDOrganizzazione11 As New Guid
    Dim SIDOrganizzazione12 As New Guid
    Dim SIDOrganizzazione13 As New Guid
    Dim SIDOrganizzazione14 As New Guid
    Dim SIDOrganizzazione15 As New Guid
    Dim SIDOrganizzazione16 As New Guid
    Dim SIDOrganizzazione17 As New Guid
    Dim SIDOrganizzazione18 As New Guid
    Dim SIDOrganizzazione19 As New Guid
    Dim SIDOrganizzazione20 As New Guid

    ' Location identifiers for the area, site, building, floor and room cases. Each one is
    ' compared with the matching column of Postazioni, so these filters depend on the Postazioni
    ' join.
    Dim SIDArea1 As New Guid
    Dim SIDSito1 As New Guid
    Dim SIDBuilding1 As New Guid
    Dim SIDPiano1 As New Guid
    Dim SIDRoom1 As New Guid

    ' Workstation identifier for the Postazioni case, compared with Postazioni.SIDPostazione.
    Dim SIDPostazione1 As New Guid

    ' Used only in the ContenitorePriorità case, where it is combined with SIDContratto1 so that
    ' both values must match.
    Dim SIDPriorità1 As New Guid

    ' Hardware type identifiers for the type, producer and model cases. The master-model case
    ' reads its own SIDTipoHardwareMaster but compares it with the same Hardware.SIDTipoHardware
    ' column.
    Dim SIDTipoHardware1 As New Guid
    Dim SIDTipoHardware2 As New Guid
    Dim SIDTipoHardware3 As New Guid
    Dim SIDTipoHardwareMaster As New Guid

    ' Producer identifiers. Both the producer case and the model case also carry a type
    ' identifier, so a producer filter is always paired with a type filter.
    Dim SIDProduttoreHardware1 As New Guid
    Dim SIDProduttoreHardware2 As New Guid
    Dim SIDProduttoreHardwareMaster As New Guid

    ' The model identifier is matched together with type and producer, giving three conditions in
    ' the model cases.
    Dim SIDModelloHardware1 As New Guid
    Dim SIDModelloHardwareMaster As New Guid

    ' Supplier identifier, compared directly with Hardware.SIDFornitore in the
    ' ContenitoreFornitori case.
    Dim SIDFornitore1 As New Guid

    ' Contract identifier, read by the contract, coverage and priority cases. The latter two
    ' filter on the contract as well as their own column.
    Dim SIDContratto1 As New Guid

    Dim SIDCopertura1 As New Guid

    ' Support-group identifiers. The two type levels and the group itself are combined in
    ' different ways depending on node kind and database version.
    Dim SIDGruppoSupporto1 As New Guid
    Dim SIDTipoGruppoSupporto1 As New Guid
    Dim SIDTipoGruppoSupporto2 As New Guid

    ' Service-group identifiers, compared against the link table joined in the last three
    ' structure cases. SIDGruppoDiServizi2 is shared by the enterprise-service case and the
    ' object-group case.
    Dim SIDGruppoDiServizi1 As New Guid
    Dim SIDGruppoDiServizi2 As New Guid

    Dim SIDServizioEnterprise1 As New Guid

    Dim SIDGruppoDiOggetti1 As New Guid

    ' Three levels of cost-centre identifiers. Each deeper cost-centre case filters on every level
    ' above it as well as its own.
    Dim SIDCentroCosto1 As New Guid

    Dim SIDCentroSubCosto1 As New Guid

    Dim SIDCentroSubSubCosto1 As New Guid

    ' Read from accessory-specific Tag members, but compared with the ordinary Hardware type,
    ' producer and model columns. There is no separate accessory table in the query.
    Dim SIDTipoHardwareAccessorio1 As New Guid
    Dim SIDProduttoreHardwareAccessorio1 As New Guid
    Dim SIDModelloHardwareAccessorio1 As New Guid

    ' One identifier per flag case, each compared with its own Hardware.SIDFlagNHardware column.
    Dim SIDFlag1Hardware1 As New Guid
    Dim SIDFlag2Hardware1 As New Guid
    Dim SIDFlag3Hardware1 As New Guid

    ' Year used by the PostazioneScaricoAnno case, parsed from the node's display text. It remains
    ' 0 if parsing fails.
    Dim AnnoScarico As Integer

    'recupero informazioni database
    Dim CurrentDBVersion As Version
    ' Node kind cast from the Tag. It picks the Case below and also decides whether the detail
    ' query uses "distinct".
    Dim TipoNodo As TipoNodoAlberoStruttura
    ' If no node is selected this is Nothing, and the first Tag access below throws
    ' NullReferenceException before any SQL is built.
    Dim CurrentTreeNode As TreeNode = Me.Albero.SelectedNode

    'recupero informazioni nodo corrente
    CurrentDBVersion = CurrentTreeNode.Tag.VersioneDataBase
    ' Tag is an Object, so these member reads are late-bound and resolved at run time. A Tag
    ' without the named member throws at that read. CType then converts the stored kind to the
    ' enum used by the Select.
    TipoNodo = CType(CurrentTreeNode.Tag.TipoNodo, TipoNodoAlberoStruttura)
    NomeServer = CurrentTreeNode.Tag.NomeServer
    NomeDataBase = CurrentTreeNode.Tag.NomeDataBase

    'costruzione delle condizioni

    SelectStatement1 = "Select count(*) as NumeroRecord"
    ' Only the per-year case needs "distinct", because its extra StoricoTrasferimenti join can
    ' return the same hardware row more than once. The keyword is chosen before the column list is
    ' appended so that it lands right after "select".
    If TipoNodo = TipoNodoAlberoStruttura.PostazioneScaricoAnno Then
      SelectStatement2 = "select distinct"
    Else
      SelectStatement2 = "select"
    End If
    ' The column list is shared by every node kind. Changing it changes every report fed by this
    ' event, and listeners presumably read these columns by name.
    SelectStatement2 = SelectStatement2 & " Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
    ' These Postazioni columns are valid only because every Case adds the inner join to
    ' Postazioni. A new Case without that join would produce invalid SQL.
    SelectStatement2 = SelectStatement2 & " Postazioni.SIDArea, Postazioni.SIDSito,"
    SelectStatement2 = SelectStatement2 & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
    SelectStatement2 = SelectStatement2 & " Hardware.SIDPostazione, Hardware.SIDHardware,"
    SelectStatement2 = SelectStatement2 & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
    SelectStatement2 = SelectStatement2 & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
    SelectStatement2 = SelectStatement2 & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
    SelectStatement2 = SelectStatement2 & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
    ' Each fragment ends with a comma, or a comma and a space, except the last one, so
    ' concatenation yields a single comma-separated list.
    SelectStatement2 = SelectStatement2 & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
    SelectStatement2 = SelectStatement2 & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
    SelectStatement2 = SelectStatement2 & " Hardware.DataUltimoAggiornamentoAutomatico, "
    SelectStatement2 = SelectStatement2 & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
    SelectStatement2 = SelectStatement2 & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
    SelectStatement2 = SelectStatement2 & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
    SelectStatement2 = SelectStatement2 & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
    SelectStatement2 = SelectStatement2 & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
    SelectStatement2 = SelectStatement2 & " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIP,"
    SelectStatement2 = SelectStatement2 & " Hardware.Matricola, Hardware.SerialNumber,"
    SelectStatement2 = SelectStatement2 & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
    ' suser_sname turns the stored security identifier into a login name. The alias
    ' LoginOperatoreModifica is the name the result column carries.
    SelectStatement2 = SelectStatement2 & " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
    ' This is the last column, so it has no trailing comma: FromStatement follows directly.
    ' dbo.FNWarrantyExpiration is evaluated per row with that row's organization and hardware
    ' identifiers, and its value is exposed as DataScadenzaGaranzia.
    SelectStatement2 = SelectStatement2 & " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"

    ' Shared start of the FROM clause. Each Case appends its joins to this same text before
    ' combining it with either query.
    FromStatement = " from Hardware"

    ' There is no Case Else, so node kinds not listed here build nothing and raise no event. Each
    ' branch repeats the whole join, filter, ordering and event sequence instead of sharing it, so
    ' a change to that sequence must be made in every branch.
    Select Case TipoNodo

#Region " Enumera Oggetti Hardware "
      ' Four node kinds share the global listing. It has no organization filter, so it spans every
      ' organization in the database named by the Tag.
      Case TipoNodoAlberoStruttura.EnumeraOggettiHardware, TipoNodoAlberoStruttura.EnumeraOggettiTerminaliWindows, TipoNodoAlberoStruttura.EnumeraOggettiTerminaliBlackBerry, TipoNodoAlberoStruttura.ServerAggiornabile
        ' Inner joins drop any hardware whose organization or workstation row is missing, from
        ' both the count and the list. Postazioni is matched on organization and workstation
        ' together, so a workstation identifier is only linked within its own organization.
        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' Answering No leaves out hardware at GUID_POSTAZIONE_SCARICO_250. This is the only branch
        ' where the condition starts the clause, so it begins with " where". The other prompting
        ' branches append " and" after an existing organization filter. If a where clause is ever
        ' added here first, this fragment must switch to " and".
        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = " where Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        ' Rows are ordered only by organization description. Within one organization, SQL does not
        ' fix the order of the hardware rows.
        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        ' Traced for a No answer: "Select count(*) as NumeroRecord from Hardware inner join
        ' Organizzazioni on ... inner join Postazioni on (...) where Hardware.SIDPostazione <>
        ' '<id>'". The detail query has the same tail plus the ordering.
        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_globale

        ' VB events run their handlers synchronously, so the queries are consumed before this line
        ' returns. If no handler is attached, the raise does nothing and the built text is
        ' discarded.
        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

#Region " Enumera Elementi di Struttura "
      ' Two organization node kinds share this branch. Both filter on the organization identifier
      ' stored in the Tag and offer the exclusion prompt.
      Case TipoNodoAlberoStruttura.Organizzazioni, TipoNodoAlberoStruttura.Organizzazione250
        'recupero informazioni nodo corrente
        SIDOrganizzazione1 = CurrentTreeNode.Tag.SIDOrganizzazione

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' Guid.ToString gives the hyphenated 36-character form, which is wrapped in single quotes.
        ' SQL Server converts that literal to uniqueidentifier for the comparison, so the quotes
        ' and the format must stay together.
        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione1.ToString & "'"

        ' Same prompt as the global listing, but appended with " and" because the organization
        ' filter already opened the where clause.
        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_organizzazione & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' The location branches from Aree through Rooms never show the exclusion prompt. Hardware at
      ' GUID_POSTAZIONE_SCARICO_250 is therefore listed whenever its Postazioni row falls in the
      ' chosen location.
      Case TipoNodoAlberoStruttura.Aree
        'recupero informazioni nodo corrente
        SIDOrganizzazione2 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDArea1 = CurrentTreeNode.Tag.SIDArea

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' Both conditions must hold: the organization identifier and the area identifier from the
        ' Tag. Rows whose workstation is in that area but under another organization are not
        ' returned.
        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione2.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDArea = '" & SIDArea1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_area & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Same pattern as the area branch, filtering on Postazioni.SIDSito instead.
      Case TipoNodoAlberoStruttura.Siti
        'recupero informazioni nodo corrente
        SIDOrganizzazione3 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDSito1 = CurrentTreeNode.Tag.SIDSito

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        ' Organization and site from the Tag, both required to match.
        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione3.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDSito = '" & SIDSito1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_sito & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Same pattern, filtering on Postazioni.SIDBuilding.
      Case TipoNodoAlberoStruttura.Buildings
        'recupero informazioni nodo corrente
        SIDOrganizzazione4 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDBuilding1 = CurrentTreeNode.Tag.SIDBuilding

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione4.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDBuilding = '" & SIDBuilding1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_building & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Same pattern, filtering on Postazioni.SIDPiano.
      Case TipoNodoAlberoStruttura.Piani
        'recupero informazioni nodo corrente
        SIDOrganizzazione5 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDPiano1 = CurrentTreeNode.Tag.SIDPiano

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione5.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDPiano = '" & SIDPiano1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_piano & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Same pattern, filtering on Postazioni.SIDRoom.
      Case TipoNodoAlberoStruttura.Rooms
        'recupero informazioni nodo corrente
        SIDOrganizzazione6 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDRoom1 = CurrentTreeNode.Tag.SIDRoom

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione6.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDRoom = '" & SIDRoom1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_room & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' This filters Postazioni.SIDPostazione. The join already ties it to Hardware.SIDPostazione,
      ' so it selects the hardware assigned to that one workstation.
      Case TipoNodoAlberoStruttura.Postazioni
        'recupero informazioni nodo corrente
        SIDOrganizzazione7 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDPostazione1 = CurrentTreeNode.Tag.SIDPostazione

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione7.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDPostazione = '" & SIDPostazione1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' The workstation is the fixed GUID_POSTAZIONE_CARICO rather than an identifier from the
      ' Tag. Only the organization comes from the node.
      Case TipoNodoAlberoStruttura.PostazioneCarico
        'recupero informazioni nodo corrente
        SIDOrganizzazione15 = CurrentTreeNode.Tag.SIDOrganizzazione

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione15.ToString & "'"
        ' Fixed workstation constant combined with the node's organization, with no exclusion
        ' prompt.
        WhereStatement = WhereStatement & "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_CARICO.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Lists only hardware at GUID_POSTAZIONE_SCARICO_250 for the node's organization. The prompt
      ' is not shown because it would remove every row.
      Case TipoNodoAlberoStruttura.PostazioneScarico
        'recupero informazioni nodo corrente
        SIDOrganizzazione18 = CurrentTreeNode.Tag.SIDOrganizzazione

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione18.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_postazione & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Per-year listing for GUID_POSTAZIONE_SCARICO_250. The node's display text is taken as the
      ' year, and the transfer history is joined to pick the hardware whose move falls in that
      ' year.
      Case TipoNodoAlberoStruttura.PostazioneScaricoAnno
        'recupero informazioni nodo corrente
        SIDOrganizzazione19 = CurrentTreeNode.Tag.SIDOrganizzazione
        ' The return value is ignored. If the text is not an integer, AnnoScarico stays 0, and
        ' year() of any stored date never yields 0, so both queries return nothing rather than
        ' failing.
        Integer.TryParse(CurrentTreeNode.Text, AnnoScarico)

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        ' One joined row per transfer record of the hardware, matched on both organization and
        ' hardware identifiers. A hardware item with several such records appears several times
        ' before "distinct" is applied.
        FromStatement = FromStatement & " inner join StoricoTrasferimenti"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = StoricoTrasferimenti.SIDOrganizzazione"
        FromStatement = FromStatement & "   and Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione19.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        ' Keeps only transfer records whose destination is the same workstation the hardware
        ' currently sits at.
        WhereStatement = WhereStatement & "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"

        ' System.Version comparison picks the year source. A database at 2.5.5 is below 2.5.6 and
        ' filters on each transfer record's own DataModifica. At 2.5.6 or later the year comes
        ' from dbo.FNHardwareLastMove for the hardware as a whole.
        If CurrentDBVersion < New Version(2, 5, 6) Then
          WhereStatement = WhereStatement & "   and year(StoricoTrasferimenti.DataModifica) = " & AnnoScarico.ToString
        Else
          ' Here the year test depends only on the hardware, not on the transfer row. Every
          ' transfer record to GUID_POSTAZIONE_SCARICO_250 for a matching item survives, which is
          ' what makes "distinct" and the distinct count necessary.
          WhereStatement = WhereStatement & "   and year(dbo.FNHardwareLastMove(Hardware.SIDOrganizzazione, Hardware.SIDHardware)) = " & AnnoScarico.ToString
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        ' This replaces the default count instead of appending to it. With three qualifying
        ' transfer rows for one item, count(*) would give 3, while count(distinct
        ' Hardware.SIDHardware) gives 1, matching the single row the distinct detail query
        ' returns.
        SelectStatement1 = "Select count(distinct Hardware.SIDHardware) as NumeroRecord" & FromStatement & WhereStatement
        ' The detail query needs no extra change: its "distinct" was chosen at the top, and no
        ' StoricoTrasferimenti columns are selected, so duplicate joined rows are identical and
        ' collapse.
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_postazione_scarico_anno & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Lists hardware at every workstation whose room is the fixed GUID_ROOM_INGRESSO within the
      ' node's organization, with no exclusion prompt.
      Case TipoNodoAlberoStruttura.PostazioniIngresso
        'recupero informazioni nodo corrente
        SIDOrganizzazione20 = CurrentTreeNode.Tag.SIDOrganizzazione

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione20.ToString & "'"
        WhereStatement = WhereStatement & "   and Postazioni.SIDRoom = '" & GUID_ROOM_INGRESSO.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_postazioni_in_ingresso

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Service-group membership comes from the link table joined on organization and hardware.
      ' Each matching link row yields one result row in both the count and the list.
      Case TipoNodoAlberoStruttura.Gruppidiservizi
        'recupero informazioni nodo corrente
        SIDOrganizzazione8 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDGruppoDiServizi1 = CurrentTreeNode.Tag.SIDGruppoDiServizi

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        FromStatement = FromStatement & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

        ' The organization and the service group from the Tag must both match. The filter uses the
        ' link table's column, not a Hardware column.
        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione8.ToString & "'"
        WhereStatement = WhereStatement & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_servizi & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Narrows the service-group filter to one enterprise service by adding a second link-table
      ' condition on the same joined row.
      Case TipoNodoAlberoStruttura.ServiziEnterprise
        'recupero informazioni nodo corrente
        SIDOrganizzazione9 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDGruppoDiServizi2 = CurrentTreeNode.Tag.SIDGruppoDiServizi
        SIDServizioEnterprise1 = CurrentTreeNode.Tag.SIDServizioEnterprise

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        FromStatement = FromStatement & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione9.ToString & "'"
        WhereStatement = WhereStatement & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi2.ToString & "'"
        WhereStatement = WhereStatement & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_servizio_enterprise & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)

      ' Adds the object group as a third condition. All three identifiers must match on the same
      ' link row, not across different rows.
      Case TipoNodoAlberoStruttura.Gruppidioggetti
        'recupero informazioni nodo corrente
        SIDOrganizzazione10 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDGruppoDiServizi2 = CurrentTreeNode.Tag.SIDGruppoDiServizi
        SIDServizioEnterprise1 = CurrentTreeNode.Tag.SIDServizioEnterprise
        SIDGruppoDiOggetti1 = CurrentTreeNode.Tag.SIDGruppoDiOggetti

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
        FromStatement = FromStatement & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione10.ToString & "'"
        WhereStatement = WhereStatement & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = '" & SIDGruppoDiServizi2.ToString & "'"
        WhereStatement = WhereStatement & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = '" & SIDServizioEnterprise1.ToString & "'"
        WhereStatement = WhereStatement & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = '" & SIDGruppoDiOggetti1.ToString & "'"

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_oggetti & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Supplier listing for the node's organization, with the exclusion prompt appended after
      ' both conditions.
      Case TipoNodoAlberoStruttura.ContenitoreFornitori
#Region " Fornitore "
        'recupero informazioni nodo corrente
        SIDOrganizzazione11 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDFornitore1 = CurrentTreeNode.Tag.SIDFornitore

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione11.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDFornitore = '" & SIDFornitore1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_fornitore & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Type listing. The prompt fragment starts with " and" because the type filter already
      ' extends the where clause.
      Case TipoNodoAlberoStruttura.ContenitoreTipiHardware
#Region " Tipi di Hardware "
        'recupero informazioni nodo corrente
        SIDOrganizzazione12 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoHardware1 = CurrentTreeNode.Tag.SIDTipoHardware

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione12.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_tipo_hardware & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Producer nodes carry the type as well, so the filter requires type and producer together.
      Case TipoNodoAlberoStruttura.ContenitoreProduttoriHardware
#Region " Produttori di Hardware "
        'recupero informazioni nodo corrente
        SIDOrganizzazione13 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoHardware2 = CurrentTreeNode.Tag.SIDTipoHardware
        SIDProduttoreHardware1 = CurrentTreeNode.Tag.SIDProduttoreHardware

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione13.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware2.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_produttore & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Model nodes require type, producer and model all to match on the same Hardware row.
      Case TipoNodoAlberoStruttura.ContenitoreModelliHardware
#Region " Modelli Hardware "
        'recupero informazioni nodo corrente
        SIDOrganizzazione14 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoHardware3 = CurrentTreeNode.Tag.SIDTipoHardware
        SIDProduttoreHardware2 = CurrentTreeNode.Tag.SIDProduttoreHardware
        SIDModelloHardware1 = CurrentTreeNode.Tag.SIDModelloHardware

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione14.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware3.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware2.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_modello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Accessory model nodes read accessory-specific Tag members but compare them with the
      ' ordinary Hardware type, producer and model columns. The shared title resource is used.
      Case TipoNodoAlberoStruttura.ContenitoreModelliHardwareAccessori
#Region " Modelli Hardware Accessorio "
        'recupero informazioni nodo corrente
        SIDOrganizzazione17 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoHardwareAccessorio1 = CurrentTreeNode.Tag.SIDTipoHardwareAccessorio
        SIDProduttoreHardwareAccessorio1 = CurrentTreeNode.Tag.SIDProduttoreHardwareAccessorio
        SIDModelloHardwareAccessorio1 = CurrentTreeNode.Tag.SIDModelloHardwareAccessorio

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione17.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareAccessorio1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareAccessorio1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareAccessorio1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_modello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Master model nodes follow the same three-column filter, with values from the master Tag
      ' members.
      Case TipoNodoAlberoStruttura.ContenitoreModelliHardwareMaster
#Region " Modelli Hardware Master e Slave "
        'recupero informazioni nodo corrente
        SIDOrganizzazione16 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoHardwareMaster = CurrentTreeNode.Tag.SIDTipoHardwareMaster
        SIDProduttoreHardwareMaster = CurrentTreeNode.Tag.SIDProduttoreHardwareMaster
        SIDModelloHardwareMaster = CurrentTreeNode.Tag.SIDModelloHardwareMaster

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione16.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareMaster.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareMaster.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareMaster.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_modello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' First-level cost-centre listing, filtered on Hardware.SIDCentroCosto within the
      ' organization.
      Case TipoNodoAlberoStruttura.ContenitoreCentriDiCostoDiPrimoLivello
#Region " Centri di Costo di Primo Livello "
        'recupero informazioni nodo corrente
        SIDOrganizzazione1 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDCentroCosto1 = CurrentTreeNode.Tag.SIDCentroCosto

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Second level filters on both the first and second cost-centre columns, so a sub-centre is
      ' matched only under its parent.
      Case TipoNodoAlberoStruttura.ContenitoreCentriDiCostoDiSecondoLivello
#Region " Centri di Costo di Secondo Livello "
        'recupero informazioni nodo corrente
        SIDOrganizzazione10 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDCentroCosto1 = CurrentTreeNode.Tag.SIDCentroCosto
        SIDCentroSubCosto1 = CurrentTreeNode.Tag.SIDCentroSubCosto

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione10.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Third level adds Hardware.SIDCentroSubSubCosto to the two parent conditions, giving four
      ' conditions with the organization.
      Case TipoNodoAlberoStruttura.ContenitoreCentriDiCostoDiTerzoLivello
#Region " Centri di Costo di Terzo Livello "
        'recupero informazioni nodo corrente
        SIDOrganizzazione11 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDCentroCosto1 = CurrentTreeNode.Tag.SIDCentroCosto
        SIDCentroSubCosto1 = CurrentTreeNode.Tag.SIDCentroSubCosto
        SIDCentroSubSubCosto1 = CurrentTreeNode.Tag.SIDCentroSubSubCosto

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione11.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Contract listing, filtered on Hardware.SIDContratto within the organization.
      Case TipoNodoAlberoStruttura.ContenitoreContratti
#Region " Contratti "
        'recupero informazioni nodo corrente
        SIDOrganizzazione12 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDContratto1 = CurrentTreeNode.Tag.SIDContratto

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione12.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDContratto = '" & SIDContratto1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_contratto & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Coverage nodes carry their contract, so rows must match both the contract and the coverage
      ' identifier.
      Case TipoNodoAlberoStruttura.ContenitoreCoperture
#Region " Coperture "
        'recupero informazioni nodo corrente
        SIDOrganizzazione1 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDContratto1 = CurrentTreeNode.Tag.SIDContratto
        SIDCopertura1 = CurrentTreeNode.Tag.SIDCopertura

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDContratto = '" & SIDContratto1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDCopertura = '" & SIDCopertura1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_tipo_copertura & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Priority nodes also carry their contract. Both Hardware.SIDContratto and
      ' Hardware.SIDPriorità must match.
      Case TipoNodoAlberoStruttura.ContenitorePriorità
#Region " Priorità "
        'recupero informazioni nodo corrente
        SIDOrganizzazione1 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDContratto1 = CurrentTreeNode.Tag.SIDContratto
        SIDPriorità1 = CurrentTreeNode.Tag.SIDPriorità

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDContratto = '" & SIDContratto1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDPriorità = '" & SIDPriorità1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_tipo_priorità & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' First-level support-group type listing, filtered on Hardware.SIDTipoGruppoSupporto1.
      Case TipoNodoAlberoStruttura.ContenitoreGruppiDiSupportoDiPrimoLivello
#Region " Gruppi di Supporto di Primo Livello "
        'recupero informazioni nodo corrente
        SIDOrganizzazione4 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoGruppoSupporto1 = CurrentTreeNode.Tag.SIDTipoGruppoSupporto1

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione4.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Second-level type listing requires both type levels to match, so a second-level type is
      ' matched only under its first-level parent.
      Case TipoNodoAlberoStruttura.ContenitoreGruppiDiSupportoDiSecondoLivello
#Region " Gruppi di Supporto di Secondo Livello "
        'recupero informazioni nodo corrente
        SIDOrganizzazione2 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoGruppoSupporto1 = CurrentTreeNode.Tag.SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2 = CurrentTreeNode.Tag.SIDTipoGruppoSupporto2

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione2.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Support-group listing. The Tag carries both type levels and the group, but whether the
      ' type levels are used depends on the database version.
      Case TipoNodoAlberoStruttura.ContenitoreGruppiDiSupporto
#Region " Gruppi di Supporto "
        'recupero informazioni nodo corrente
        SIDOrganizzazione3 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDTipoGruppoSupporto1 = CurrentTreeNode.Tag.SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2 = CurrentTreeNode.Tag.SIDTipoGruppoSupporto2
        SIDGruppoSupporto1 = CurrentTreeNode.Tag.SIDGruppoSupporto

        ' A database at 3.4.9 is below 3.5.0 and is filtered only on Hardware.SIDGruppoSupporto.
        ' At 3.5.0 or later, both type columns must match as well. The join text is identical in
        ' both arms.
        If CurrentDBVersion < New Version(3, 5, 0) Then
          FromStatement = FromStatement & " inner join Organizzazioni"
          FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
          FromStatement = FromStatement & " inner join Postazioni"
          FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
          FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

          WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione3.ToString & "'"
          WhereStatement = WhereStatement & "   and Hardware.SIDGruppoSupporto = '" & SIDGruppoSupporto1.ToString & "'"

        Else
          FromStatement = FromStatement & " inner join Organizzazioni"
          FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
          FromStatement = FromStatement & " inner join Postazioni"
          FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
          FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

          WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione3.ToString & "'"
          WhereStatement = WhereStatement & "   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
          WhereStatement = WhereStatement & "   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
          WhereStatement = WhereStatement & "   and Hardware.SIDGruppoSupporto = '" & SIDGruppoSupporto1.ToString & "'"
        End If

        ' The prompt sits after the version branch, so it applies to either form of the filter and
        ' always appends with " and".
        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

#Region " Hardware "

#Region "Flag Hardware "

      ' Flag 1 listing within the organization. All three flag branches share one title resource,
      ' so the node text is what tells the reports apart.
      Case TipoNodoAlberoStruttura.ContenitoreFlag1
#Region " Flag 1 Hardware "
        'recupero informazioni nodo corrente
        SIDOrganizzazione1 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDFlag1Hardware1 = CurrentTreeNode.Tag.SIDFlag1Hardware

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_flag & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Flag 2 listing, same pattern, on Hardware.SIDFlag2Hardware.
      Case TipoNodoAlberoStruttura.ContenitoreFlag2
#Region " Flag 2 Hardware "
        'recupero informazioni nodo corrente
        SIDOrganizzazione1 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDFlag2Hardware1 = CurrentTreeNode.Tag.SIDFlag2Hardware

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_flag & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

      ' Flag 3 listing, same pattern, on Hardware.SIDFlag3Hardware. This is the last Case, and any
      ' other node kind leaves the method without raising the event.
      Case TipoNodoAlberoStruttura.ContenitoreFlag3
#Region " Flag 3 Hardware "
        'recupero informazioni nodo corrente
        SIDOrganizzazione1 = CurrentTreeNode.Tag.SIDOrganizzazione
        SIDFlag3Hardware1 = CurrentTreeNode.Tag.SIDFlag3Hardware

        FromStatement = FromStatement & " inner join Organizzazioni"
        FromStatement = FromStatement & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        FromStatement = FromStatement & " inner join Postazioni"
        FromStatement = FromStatement & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        FromStatement = FromStatement & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

        WhereStatement = " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione1.ToString & "'"
        WhereStatement = WhereStatement & "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware1.ToString & "'"

        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
          WhereStatement = WhereStatement & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
        End If

        OrderByStatement = " order by Organizzazioni.DescrizioneOrganizzazione"

        SelectStatement1 = SelectStatement1 & FromStatement & WhereStatement
        SelectStatement2 = SelectStatement2 & FromStatement & WhereStatement & OrderByStatement

        'costruisco il titolo della stampa
        Titolo = My.Resources.Elenco_oggetti_hardware_per_flag & " " & CurrentTreeNode.Text

        RaiseEvent RichiestaQueryHardware250(CurrentDBVersion, NomeServer, NomeDataBase, Me.ConnectionTimeOut_internal, SelectStatement1, SelectStatement2, Titolo)
#End Region

#End Region

#End Region

    End Select
  End Sub

#End Region

#End Region

End Class
