' Builds SQL text that counts and lists open tickets, meaning rows whose DataChiusura is null, for
' whatever node is selected in the structure tree Albero. It does not run the text: it hands it to
' the host through the RichiestaQueryChiamateAperte250 event. Three sources are handled side by
' side: the StoricoChiamate table, the unassigned-or-mine view and the mine view. Each source gets
' a count text and an ordered list text, and both are extended with the same branch fragment. The
' node's Tag supplies the connection data and the ids that narrow the query, so its members must
' match the node type. The operator branch alone stops for a modal choice before it builds its
' texts, and cancelling that choice ends the method without an event.
Imports System.Data.SqlClient
Imports LanleRix.Laboratorio
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.Drivers
Imports LanleRix.ImageControls
Imports LanleRix.Drivers.ADN
Imports LanleRix.StoredProcedures
Imports LanleRix.Componenti
Imports LanleRix.IconeHardware
Imports System.ServiceProcess
Imports LanleRix.Struttura.DBMSTableAdapters
Imports System.Drawing.Imaging.ImageFormat

Partial Public Class Asset
    Inherits UserControl

#Region "Funzioni friend"

    ''' <summary>
    ''' Builds six SQL texts from the selected tree node: a count and a full list for each of three
    ''' sources. The sources are StoricoChiamate, VWStoricoChiamateNonAssegnateEAssegnateAMe and
    ''' VWStoricoChiamateAssegnateAMe. Every text is limited to tickets with no closing date and
    ''' scoped by the node type. Nothing is executed here. The texts go out through
    ''' RichiestaQueryChiamateAperte250, and whoever handles that event runs them. Node types not
    ''' listed below, and the menu or category nodes that have empty cases, raise no event at all.
    ''' </summary>
    Public Sub EnumeraChiamateAperte250()

        ' Filled from the node's Tag before the Select Case and passed unchanged as the first
        ' event argument. This method never opens a connection with it. Whoever receives the event
        ' decides how the server name is used.
        Dim Server As String = ""

        ' Database name read from the same Tag and passed as the second event argument, next to
        ' the server. Every branch sends the same value, so the scope of a query is set only by
        ' the where clauses built below, never by the database name.
        Dim DataBase As String = ""
        ' Taken from the Tag and passed as the fourth event argument. No branch here inspects it,
        ' so the column lists and joins are the same whatever version it holds. Any
        ' version-dependent choice is left to the receiver of the event.
        Dim VersioneDataBase As Version
        ' The value created here is overwritten by the Tag value before the Select Case reads it,
        ' so this starting value never decides which branch runs.
        Dim TipoNodo As TipoNodoAlberoStruttura = New TipoNodoAlberoStruttura()
        ' The new node is replaced by Albero.SelectedNode straight away. Afterwards the node is
        ' read in two ways: its Tag for ids and connection data, and its Text for the title suffix
        ' in every raising branch except the global one.
        Dim NodoSelezionato As TreeNode = New TreeNode()

        ' Each raising branch sets it just before the event. Except in the global branch, it is a
        ' resource text, one space and the node label. For a node labelled Magazzino Nord it ends
        ' in " Magazzino Nord". It is the last event argument.
        Dim Titolo As String = ""

        ' Holds the count for StoricoChiamate. It is first set to the bare select up to the from
        ' clause, then extended exactly once by the branch fragment. After a branch it reads:
        ' select count, from StoricoChiamate, the branch joins and the where. It never gets an
        ' order by.
        Dim CommandTextCountRecord As String = ""
        ' Holds the ordered list for StoricoChiamate. Each branch appends its fragment and then
        ' the order by to the shared select. The accessory-service branch first overwrites this
        ' variable with a distinct select and then appends the same two pieces.
        Dim CommandTextAllRecord As String = ""
        ' The fragment holds the extra joins and the where for the base table. It is appended to
        ' both the count and the list, so the count always describes the same set the list shows.
        Dim AppoggioCommandText As String = ""
        ' Order-by text for the base list only. Its year and number columns name StoricoChiamate,
        ' so appended to a view select it would point at a table missing from that query's from
        ' clause.
        Dim OrderByAreaCaricoScarico As String = ""

        ' Count for the unassigned-or-mine view. Like the base count, it stops at the from clause
        ' and is extended once per branch. In the accessory-service branch it is extended with
        ' join text written in place rather than with its helper fragment.
        Dim CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico As String = ""
        ' List for the unassigned-or-mine view. Its select has the same columns and aliases as the
        ' base list, so the receiver can read the three lists alike. The accessory-service branch
        ' is the exception: there it gets DescrizioneOrganizzazione as one extra last column.
        Dim CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico As String = ""
        ' Fragment for the unassigned-or-mine view. Every column reference in it must name the
        ' view, not StoricoChiamate.
        Dim AppoggioCommandTextNonAssegnateEAssegnateAMe As String = ""
        ' Order-by for the unassigned-or-mine view, with year and number qualified by the view
        ' name. It is only ever appended after this view's fragment, never after another source's.
        Dim OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe As String = ""

        ' Count for the mine view. It is built and extended the same way as the other two counts,
        ' so the three counts differ only in the source they read.
        Dim CommandTextCountRecordAssegnateAMeAreaCaricoScarico As String = ""
        ' List for the mine view. It takes the mine-view fragment and its own order by. Swapping
        ' in another source's fragment would leave column references to a table that is not in
        ' this query.
        Dim CommandTextAllRecordAssegnateAMeAreaCaricoScarico As String = ""
        ' Fragment for the mine view, qualified with the view name for the same reason.
        Dim AppoggioCommandTextAssegnateAMe As String = ""
        ' Order-by for the mine view. Each of the three sources has its own order-by string, so a
        ' change to the sort keys must be made in all three.
        Dim OrderByAreaCaricoScaricoAssegnateAMe As String = ""

        ' The tree must have a selected node. With none, NodoSelezionato is Nothing and reading
        ' its Tag throws.
        NodoSelezionato = Me.Albero.SelectedNode
        ' Tag is read late-bound, so TipoNodo, NomeServer, NomeDataBase and VersioneDataBase are
        ' looked up by name at run time. A Tag object lacking one of them throws here, not at
        ' compile time. Each data branch below also reads its own members, for example
        ' SIDOrganizzazione plus SIDArea for an area node.
        TipoNodo = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        ' This read and the ones around it run before the Select Case. Menu and category nodes
        ' that end up raising nothing must therefore still expose NomeServer, NomeDataBase and
        ' VersioneDataBase, or the method throws before the branch test is reached.
        Server = NodoSelezionato.Tag.NomeServer
        ' Passed on as read. No check for an empty name is made here, so an empty value reaches
        ' the event handler unchanged.
        DataBase = NodoSelezionato.Tag.NomeDataBase
        ' CType on a late-bound value succeeds when the object is a Version. As usual in VB,
        ' Nothing converts to a Nothing Version. An object of any other type raises
        ' InvalidCastException here, before any query text is extended.
        VersioneDataBase = CType(NodoSelezionato.Tag.VersioneDataBase, Version)

        ' The operator columns hold login SIDs, and suser_sname turns each into a login name. A
        ' null SID gives a null name. The two limit dates are computed per returned row by
        ' database functions taking organisation, contract, coverage, priority, hardware and
        ' opening date in that order. The text ends at the Organizzazioni join, with no where, so
        ' branch fragments can append more joins before their own where.
        CommandTextAllRecord = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento," & _
            " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware," & _
             " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto," & _
             " StoricoChiamate.EMailContatto," & _
             " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura," & _
             " StoricoChiamate.DataApertura," & _
             " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," & _
             " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto," & _
             " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione," & _
             " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
             " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
             " StoricoChiamate.DataSospensione," & _
             " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
             " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura," & _
             " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
             " StoricoChiamate.SIDRiparazione," & _
            " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1," & _
            " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2," & _
            " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3," & _
             " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," & _
             " StoricoChiamate.DataModifica," & _
             " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," & _
             "   StoricoChiamate.SIDContratto," & _
             "   StoricoChiamate.SIDCopertura," & _
             "   StoricoChiamate.SIDPriorità," & _
             "   StoricoChiamate.SIDHardware," & _
             "   StoricoChiamate.DataApertura) as DataResponseLimite," & _
             " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," & _
             "   StoricoChiamate.SIDContratto," & _
             "   StoricoChiamate.SIDCopertura," & _
             "   StoricoChiamate.SIDPriorità," & _
             "   StoricoChiamate.SIDHardware," & _
             "   StoricoChiamate.DataApertura) as DataFixLimite" & _
            " from StoricoChiamate" & _
             " inner join Organizzazioni" & _
             "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' The count text starts right after the from clause, so a branch fragment that opens with
        ' inner join can follow it directly.
        CommandTextCountRecord = "Select count(*) as NumeroRecord" & _
        " from StoricoChiamate"

        ' Same columns, aliases and order as the base select, read from the view, so all three
        ' list sources return rows of one shape. A column added to one select needs adding to the
        ' other two.
        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica," & _
          " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite," & _
          " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite" & _
          " from VWStoricoChiamateNonAssegnateEAssegnateAMe" & _
          " inner join Organizzazioni" & _
           "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Count for the unassigned-or-mine view. Like the base count, it ends at the from clause
        ' so joins can be appended.
        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = "Select count(*) as NumeroRecord" & _
          " from VWStoricoChiamateNonAssegnateEAssegnateAMe"

        ' Third copy of the column list, over the mine view. It must stay aligned with the other
        ' two.
        CommandTextAllRecordAssegnateAMeAreaCaricoScarico = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
          " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
          " VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
          " VWStoricoChiamateAssegnateAMe.SIDHardware," & _
          " VWStoricoChiamateAssegnateAMe.NomeContatto," & _
          " VWStoricoChiamateAssegnateAMe.TelefonoContatto," & _
          " VWStoricoChiamateAssegnateAMe.EMailContatto," & _
          " VWStoricoChiamateAssegnateAMe.SIDContratto," & _
          " VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
          " VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
          " VWStoricoChiamateAssegnateAMe.DataApertura," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
          " VWStoricoChiamateAssegnateAMe.SIDGuasto," & _
          " VWStoricoChiamateAssegnateAMe.NoteGuasto," & _
          " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," & _
          " VWStoricoChiamateAssegnateAMe.DataAssegnazione," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
          " VWStoricoChiamateAssegnateAMe.DataSospensione," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
          " VWStoricoChiamateAssegnateAMe.SIDSospensione," & _
          " VWStoricoChiamateAssegnateAMe.NoteSospensione," & _
          " VWStoricoChiamateAssegnateAMe.DataChiusura," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
          " VWStoricoChiamateAssegnateAMe.SIDRiparazione," & _
          " VWStoricoChiamateAssegnateAMe.NoteRiparazione," & _
          " VWStoricoChiamateAssegnateAMe.SIDFlag1," & _
          " VWStoricoChiamateAssegnateAMe.NoteFlag1," & _
          " VWStoricoChiamateAssegnateAMe.SIDFlag2," & _
          " VWStoricoChiamateAssegnateAMe.NoteFlag2," & _
           " VWStoricoChiamateAssegnateAMe.SIDFlag3," & _
          " VWStoricoChiamateAssegnateAMe.NoteFlag3," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
          " VWStoricoChiamateAssegnateAMe.DataModifica," & _
          " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," & _
          " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite" & _
          " from VWStoricoChiamateAssegnateAMe" & _
          " inner join Organizzazioni" & _
           "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' Count for the mine view, built the same way as the other two counts.
        CommandTextCountRecordAssegnateAMeAreaCaricoScarico = "Select count(*) as NumeroRecord" & _
         " from VWStoricoChiamateAssegnateAMe"

        ' Sorts by organisation description, then by reference year and call number. For example,
        ' rows Beta 2023/7, Alfa 2024/2 and Alfa 2023/15 come out as Alfa 2023/15, Alfa 2024/2,
        ' Beta 2023/7. DescrizioneOrganizzazione is reachable only because every full select joins
        ' Organizzazioni.
        OrderByAreaCaricoScarico = " order by Organizzazioni.DescrizioneOrganizzazione," & _
          "   StoricoChiamate.AnnoRiferimento," & _
          "   StoricoChiamate.NumeroChiamata"
        ' Same ordering for the unassigned-or-mine view. The year and number must name this view,
        ' since StoricoChiamate is not part of that query.
        OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe = " order by Organizzazioni.DescrizioneOrganizzazione," & _
                "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
                "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"
        ' Same ordering for the mine view, again qualified with the view name rather than
        ' StoricoChiamate.
        OrderByAreaCaricoScaricoAssegnateAMe = " order by Organizzazioni.DescrizioneOrganizzazione," & _
                "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
                "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

        ' Each handled node type builds all three fragments and raises the event once. A node type
        ' matching no case falls through, and nothing is raised.
        Select Case TipoNodo

            ' These node types add no scope beyond open status, so every organisation's open
            ' tickets are listed.
            Case TipoNodoAlberoStruttura.TUTTE_LE_ORGANIZZAZIONI, _
                TipoNodoAlberoStruttura.MACRO_ORGANIZZAZIONE, _
                TipoNodoAlberoStruttura.ORGANIZZAZIONE, TipoNodoAlberoStruttura.ServerAggiornabile

                ' Every branch keeps the condition that DataChiusura is null. That condition is
                ' what limits the lists to open tickets.
                AppoggioCommandText = " where StoricoChiamate.DataChiusura is null"
                ' The count receives the same fragment as the list but no order by. The count has
                ' no Organizzazioni join, and an order by column outside the aggregate would be
                ' rejected.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' Text order matters: select with the Organizzazioni join, then the branch's extra
                ' joins and where, then the order by. Joins placed after a where, or an order by
                ' before it, would not parse.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' For the global case, the view fragment is a single where term on the view's own
                ' closing date. The only other table in that query is Organizzazioni, which has no
                ' closing-date column, so the term names the view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " where VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' After this append the count reads: select count from the unassigned-or-mine view
                ' where its closing date is null. No organisation term is added, so every
                ' organisation the view exposes is counted.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' The list gets the fragment and then the view's order by, in that order. The
                ' finished text therefore ends with the order by, as SQL requires.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' The same single-term where for the mine view. Of the rows the view returns, only
                ' those with no closing date remain.
                AppoggioCommandTextAssegnateAMe = " where VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view in the global case. Like the other counts it has no join
                ' and no order by, only the where.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view in the global case. At this point all six texts are
                ' complete and each carries the same open-only condition.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The global list needs no node label, so the title is the resource text alone.
                Titolo = My.Resources.Elenco_chiamate_aperte_globale

                ' Arguments are positional. After connection data and version come the three
                ' counts, then the three full lists, each trio in the order base table,
                ' unassigned-or-mine view, mine view, and the title last. A handler swapping two
                ' of them would run a count where a list is expected.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Menu nodes produce no query and raise no event.
            Case TipoNodoAlberoStruttura.TUTTE_LE_ORGANIZZAZIONI_MENU, _
                TipoNodoAlberoStruttura.MACRO_ORGANIZZAZIONE_MENU

            ' Scope is one organisation. No extra join is needed because the ticket row carries
            ' SIDOrganizzazione itself, so the fragment is a plain where with two terms.
            Case TipoNodoAlberoStruttura.ORGANIZZAZIONE_DATA

                ' Read late-bound from the node's Tag. The value must be convertible to Guid for
                ' CType to succeed.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)

                ' Ids are inlined as quoted text. Guid.ToString gives the hyphenated form of
                ' 8-4-4-4-12 hex digits, which SQL Server converts to uniqueidentifier for the
                ' comparison.
                AppoggioCommandText = " where StoricoChiamate.DataChiusura is null" & _
                    "   and StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The resulting count text is: select count from StoricoChiamate, where the
                ' closing date is null and the organisation equals the node's id. The fragment
                ' starts with a space, so it does not run into the word StoricoChiamate at the end
                ' of the prefix.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same where followed by the order by. Organizzazioni is already
                ' joined in the select, and the order by needs that join for the description
                ' column.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' The view fragment repeats both terms with the view name. The same Guid is
                ' formatted again, so all three sources filter on one organisation.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " where VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Count for the unassigned-or-mine view, narrowed to the node's organisation by
                ' the fragment just built.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for the same view. Its own order by follows the fragment, so year and
                ' number are resolved against the view.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Mine-view fragment with the same two terms, qualified with the mine view's name.
                AppoggioCommandTextAssegnateAMe = " where VWStoricoChiamateAssegnateAMe.DataChiusura is null" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Count for the mine view, narrowed to the organisation.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view. All six texts now carry the organisation term.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The title is the resource text, a space, and the node's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_organizzazione & " " & NodoSelezionato.Text

                ' The arguments keep the positional order described for the global case. Only the
                ' six texts and the title differ from that case.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Area node. The area is not stored on the ticket. It is reached through the hardware
            ' the ticket names and the workstation where that hardware sits.
            Case TipoNodoAlberoStruttura.AREA_DATA

                ' Organisation of the area. It is used in the where clause and, through the ticket
                ' column, in each join condition, because hardware, workstations and areas are
                ' keyed per organisation.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The area id. The Tag must expose SIDArea, or the late-bound read throws before
                ' any text is extended.
                Dim SIDArea As Guid = CType(NodoSelezionato.Tag.SIDArea, Guid)

                ' The path runs from ticket to hardware to workstation to area. Each step matches
                ' the ticket's organisation as well as the id, because these keys are scoped per
                ' organisation. All joins are inner, so a ticket without hardware, or whose
                ' hardware has no workstation or area row, is not listed.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join Postazioni" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " inner join Aree" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Aree.SIDArea = '" & SIDArea.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: a ticket of organisation O points at hardware H, H sits at workstation
                ' P, and P belongs to area X. Selecting area X of O counts the ticket. Selecting
                ' another area of O does not, because Aree.SIDArea differs. If H has no matching
                ' workstation row, the inner join drops the ticket before the where applies.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list uses the identical fragment, so both texts filter the same joined rows.
                ' The order by comes last.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Same area chain over the unassigned-or-mine view, with the organisation matched
                ' at each step.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join Postazioni" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " inner join Aree" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Aree.SIDArea = '" & SIDArea.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for the unassigned-or-mine view through the area chain.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view through the area chain, followed by its own order by.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Same area chain over the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join Postazioni" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " inner join Aree" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Aree.SIDArea = '" & SIDArea.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view through the area chain.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view through the area chain.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-area resource text followed by the node label, so the title names the
                ' area the user selected.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_area & " " & NodoSelezionato.Text

                ' Raised once for the area node, with the six area-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Site node. Unlike the area branch, Hardware and Postazioni are joined on their ids
            ' only. The one join that compares organisations is the site join, and it uses the
            ' hardware row's organisation column.
            Case TipoNodoAlberoStruttura.SITO_DATA

                ' Organisation used in the where clause against the ticket's own column.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The site id. The Tag must expose SIDSito for this node type.
                Dim SIDSito As Guid = CType(NodoSelezionato.Tag.SIDSito, Guid)

                ' Hardware and workstation are joined on their ids alone. The site is matched on
                ' the hardware's organisation and the workstation's site, and the ticket's own
                ' organisation is pinned in the where.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Siti" & _
                    "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                    "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Siti.SIDSito = '" & SIDSito.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Resulting count: select count from StoricoChiamate with the Hardware, Postazioni
                ' and Siti joins, where the ticket's organisation, the site id and an empty
                ' closing date all hold. A ticket whose workstation belongs to another site fails
                ' the Siti.SIDSito term.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list takes the same joins and where, then the base order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' The view fragment follows the same layout. Only the hardware join and the where
                ' name the view, because Postazioni and Siti are reached from Hardware.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Siti" & _
                    "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                    "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Siti.SIDSito = '" & SIDSito.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for the unassigned-or-mine view, narrowed to the site.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, narrowed to the site.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Mine-view fragment with the same site chain.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Siti" & _
                    "   on (Hardware.SIDOrganizzazione = Siti.SIDOrganizzazione" & _
                    "   and Postazioni.SIDSito = Siti.SIDSito)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Siti.SIDSito = '" & SIDSito.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, narrowed to the site.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, narrowed to the site.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-site resource text and the site's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_sito & " " & NodoSelezionato.Text

                ' Raised once with the site-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Building node. The building is read from the workstation row, so the path is ticket,
            ' hardware, workstation, building.
            Case TipoNodoAlberoStruttura.BUILDING_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The building id. The Tag must expose SIDBuilding.
                Dim SIDBuilding As Guid = CType(NodoSelezionato.Tag.SIDBuilding, Guid)

                ' Same layout as the site branch, with the building taken from the workstation and
                ' matched on the hardware's organisation.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Buildings" & _
                    "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                    "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Resulting count: the Hardware, Postazioni and Buildings joins, then the where on
                ' organisation, Buildings.SIDBuilding and open status. A workstation whose
                ' SIDBuilding has no row in Buildings drops out at the join.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the base order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Unassigned-or-mine view fragment for the building. The layout matches the base
                ' fragment, with the view name in the first join and the where.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Buildings" & _
                    "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                    "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, narrowed to the building.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, narrowed to the building.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Mine-view fragment for the building.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Buildings" & _
                    "   on (Hardware.SIDOrganizzazione = Buildings.SIDOrganizzazione" & _
                    "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Buildings.SIDBuilding = '" & SIDBuilding.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, narrowed to the building.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, narrowed to the building.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-building resource text and the building's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_building & " " & NodoSelezionato.Text

                ' Raised once with the building-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Floor node. Again the floor comes from the workstation, through Postazioni.SIDPiano.
            Case TipoNodoAlberoStruttura.PIANO_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The floor id. The Tag must expose SIDPiano.
                Dim SIDPiano As Guid = CType(NodoSelezionato.Tag.SIDPiano, Guid)

                ' Same layout again, with the floor taken from the workstation.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Piani" & _
                    "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                    "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count for floor scope. Example: two open tickets on hardware at workstations of
                ' floor F and one on floor G. Selecting F gives a count of 2, because the
                ' Piani.SIDPiano term rejects the third.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Floor fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Piani" & _
                    "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                    "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, narrowed to the floor.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, narrowed to the floor.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Floor fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Piani" & _
                    "   on (Hardware.SIDOrganizzazione = Piani.SIDOrganizzazione" & _
                    "   and Postazioni.SIDPiano = Piani.SIDPiano)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Piani.SIDPiano = '" & SIDPiano.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, narrowed to the floor.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, narrowed to the floor.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-floor resource text and the floor's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_piano & " " & NodoSelezionato.Text

                ' Raised once with the floor-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Room node. The room is read from the workstation through Postazioni.SIDRoom.
            Case TipoNodoAlberoStruttura.ROOM_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The room id. The Tag must expose SIDRoom.
                Dim SIDRoom As Guid = CType(NodoSelezionato.Tag.SIDRoom, Guid)

                ' Same layout, with the room taken from the workstation.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Rooms" & _
                    "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                    "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count for room scope: joins to Hardware, Postazioni and Rooms, then
                ' organisation, room and open status in the where.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the base order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Room fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Rooms" & _
                    "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                    "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, narrowed to the room.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, narrowed to the room.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Room fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on Hardware.SIDPostazione = Postazioni.SIDPostazione" & _
                    " inner join Rooms" & _
                    "   on (Hardware.SIDOrganizzazione = Rooms.SIDOrganizzazione" & _
                    "   and Postazioni.SIDRoom = Rooms.SIDRoom)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Rooms.SIDRoom = '" & SIDRoom.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, narrowed to the room.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, narrowed to the room.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-room resource text and the room's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_room & " " & NodoSelezionato.Text

                ' Raised once with the room-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Workstation node. Only two joins are needed, because the filter names the
            ' workstation itself rather than a place above it.
            Case TipoNodoAlberoStruttura.POSTAZIONE_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The workstation id. It is compared with Postazioni.SIDPostazione, which the join
                ' makes equal to the hardware's workstation.
                Dim SIDPostazione As Guid = CType(NodoSelezionato.Tag.SIDPostazione, Guid)

                ' The workstation is matched on the hardware's organisation and workstation id.
                ' The filter is the node's workstation id.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count for one workstation. A ticket whose hardware sits at another workstation
                ' fails the Postazioni.SIDPostazione term. A ticket with no hardware fails the
                ' first join.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Workstation fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view at the selected workstation.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view at the selected workstation.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Workstation fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view at the selected workstation.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view at the selected workstation.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-workstation resource text and the workstation's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & NodoSelezionato.Text

                ' Raised once with the workstation-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Loading-area node. It is handled like a workstation node, but the workstation id is
            ' a constant instead of a Tag member.
            Case TipoNodoAlberoStruttura.AREA_CARICO_DATA

                ' Only the organisation is read. The Tag of this node type is not asked for a
                ' workstation id.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)

                ' Same chain as a workstation node, but the workstation is the fixed
                ' FunzioniRentador.GUID_POSTAZIONE_CARICO, so this node carries only its
                ' organisation.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over the loading workstation. The constant is formatted by ToString just
                ' like a node id, so it is compared as the same kind of quoted text.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same fragment and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' The view fragment uses the same constant, so all three sources look at the same
                ' workstation.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for the unassigned-or-mine view at the loading workstation.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view at the loading workstation.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Mine-view fragment with the same constant.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view at the loading workstation.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view at the loading workstation.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' This branch and the next one reuse the per-workstation title resource. The node
                ' label tells them apart.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & NodoSelezionato.Text

                ' Raised once with texts bound to the loading workstation.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Unloading-area node. It is built like the loading-area branch, with
            ' FunzioniRentador.GUID_POSTAZIONE_SCARICO_250 as the fixed workstation.
            Case TipoNodoAlberoStruttura.AREA_SCARICO_250_DATA

                ' Only the organisation comes from the Tag, as in the loading-area branch.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)

                ' Same chain with the fixed FunzioniRentador.GUID_POSTAZIONE_SCARICO_250 as the
                ' workstation.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over the unloading workstation in the node's organisation.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same fragment and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' View fragment with the unloading constant.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for the unassigned-or-mine view at the unloading workstation.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view at the unloading workstation.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Mine-view fragment with the unloading constant.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " inner join Postazioni" & _
                    "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Postazioni.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view at the unloading workstation.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view at the unloading workstation.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' Reuses the per-workstation resource, as the loading-area branch does, so only
                ' the node label tells the two titles apart.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_postazione & " " & NodoSelezionato.Text

                ' Raised once with texts bound to the unloading workstation.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Single hardware node. The shortest join chain of the hardware branches: just
            ' Hardware, filtered by its own id.
            Case TipoNodoAlberoStruttura.HARDWARE_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The hardware id. The Tag must expose SIDHardware.
                Dim SIDHardware As Guid = CType(NodoSelezionato.Tag.SIDHardware, Guid)

                ' Hardware is joined on its id alone. The organisation is pinned by the ticket's
                ' own column in the where.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on StoricoChiamate.SIDHardware = Hardware.SIDHardware" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Resulting count: select count from StoricoChiamate, inner join Hardware on the
                ' id, where organisation, hardware id and open status hold. All open tickets
                ' raised against that one hardware item are counted.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Hardware fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view on the selected hardware.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view on the selected hardware.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Hardware fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDHardware = '" & SIDHardware.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view on the selected hardware.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view on the selected hardware.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-hardware resource text and the hardware's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_oggetto_hardware & " " & NodoSelezionato.Text

                ' Raised once with the hardware-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Macro-organisation node. Scope is a set of organisations, reached through the
            ' membership rows rather than through the ticket's organisation alone.
            Case TipoNodoAlberoStruttura.MACRO_ORGANIZZAZIONE_DATA

                ' Read from the Tag like every data branch. The where below filters on the macro
                ' id, so this read only has to succeed.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The macro-organisation id that drives the filter.
                Dim SIDMacroOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDMacroOrganizzazione, Guid)

                ' Membership rows map each organisation to a macro-organisation. Only the macro id
                ' is filtered, so open tickets of every member organisation are included.
                AppoggioCommandText = " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                    "   on StoricoChiamate.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                    " inner join QueryRentadorMacroOrganizzazioni" & _
                    "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                    " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: macro M groups organisations A and B. Open tickets of A and of B both
                ' satisfy the joins and are counted. A ticket of organisation C with no membership
                ' row in M fails the first join.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same membership joins and the order by, so rows from A and B
                ' come out sorted by organisation description.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Membership fragment for the unassigned-or-mine view, joined on the view's
                ' organisation.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                    "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                    " inner join QueryRentadorMacroOrganizzazioni" & _
                    "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                    " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view across the macro's member organisations.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view across the member organisations.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Membership fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join QueryRentadorMacroOrganizzazioniComponenti" & _
                    "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione" & _
                    " inner join QueryRentadorMacroOrganizzazioni" & _
                    "   on QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione = QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione" & _
                    " where QueryRentadorMacroOrganizzazioni.SIDMacroOrganizzazione = '" & SIDMacroOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view across the member organisations.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view across the member organisations.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-macro-organisation resource text and the node label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_macro_organizzazione & " " & NodoSelezionato.Text

                ' Raised once with the macro-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Region node. The area chain of the area branch is extended by the region component
            ' rows and the region row.
            Case TipoNodoAlberoStruttura.REGIONE_DATA

                ' Read from the Tag. The where below filters on the region id only, so this read
                ' only has to succeed.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The region id that drives the filter.
                Dim SIDRegione As Guid = CType(NodoSelezionato.Tag.SIDRegione, Guid)

                ' Same chain as an area node, followed by the region component rows keyed by
                ' organisation and area. Only the region id is filtered, so areas of any
                ' organisation that belong to the region count.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join Postazioni" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " inner join Aree" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                    " inner join QueryRentadorRegioniComponenti" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                    "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                    " inner join QueryRentadorRegioni" & _
                    "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                    " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: region R lists area X of organisation A and area Y of organisation B.
                ' An open ticket on hardware in X and one in Y are both counted. A ticket in area
                ' Z of A is left out, because no component row pairs A and Z with R.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list uses the same five joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Region fragment for the unassigned-or-mine view. The view's organisation appears
                ' in each organisation-scoped join.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join Postazioni" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " inner join Aree" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                    " inner join QueryRentadorRegioniComponenti" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                    "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                    " inner join QueryRentadorRegioni" & _
                    "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                    " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view within the region.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view within the region.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Region fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join Postazioni" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)" & _
                    " inner join Aree" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Aree.SIDOrganizzazione" & _
                    "   and Postazioni.SIDArea = Aree.SIDArea)" & _
                    " inner join QueryRentadorRegioniComponenti" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorRegioniComponenti.SIDOrganizzazione" & _
                    "   and Aree.SIDArea = QueryRentadorRegioniComponenti.SIDArea)" & _
                    " inner join QueryRentadorRegioni" & _
                    "   on QueryRentadorRegioni.SIDRegione = QueryRentadorRegioniComponenti.SIDRegione" & _
                    " where QueryRentadorRegioni.SIDRegione = '" & SIDRegione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view within the region.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view within the region.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-region resource text and the region's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_regione & " " & NodoSelezionato.Text

                ' Raised once with the region-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Technician node. Scope comes from the assigned operator and support group, matched
            ' against the technician's component rows.
            Case TipoNodoAlberoStruttura.TECNICO_DATA

                ' Read from the Tag. The technician filter below does not use it, so this read
                ' only has to succeed.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The technician id compared with QueryRentadorTecniciComponenti.SIDTecnico.
                Dim SIDTecnico As Guid = CType(NodoSelezionato.Tag.SIDTecnico, Guid)

                ' A ticket reaches the technician in two steps. First, its support group and its
                ' assigned operator's login SID must match a GruppiSupportoOperatori row of the
                ' same organisation, with the SID compared to SIDOperatoreNT. Second, that
                ' organisation, group and operator triple must be a component of the technician. A
                ' ticket with no assigned operator has a null SID, which no equality matches, so
                ' it never appears here. The where clause holds no organisation filter, so tickets
                ' of every organisation linked to the technician are included.
                AppoggioCommandText = " inner join GruppiSupportoOperatori" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                    "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                    " inner join QueryRentadorTecniciComponenti" & _
                    "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                    "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                    "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                    " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: a ticket of organisation O is in group G and assigned to login SID N. A
                ' GruppiSupportoOperatori row holds O, G, N and operator P. If the technician has
                ' a component row O, G, P, the ticket is counted. If that operator appears in the
                ' component rows only under another group, it is not.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list applies the same two joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Same two-step match as the base fragment, applied to the view. The group and
                ' operator of the ticket must both belong to a component row of the technician.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join GruppiSupportoOperatori" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                    " inner join QueryRentadorTecniciComponenti" & _
                    "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                    "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                    "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                    " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for the unassigned-or-mine view, through the same two-step match.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, through the same match.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Technician fragment for the mine view, with the view's group and
                ' assigned-operator columns.
                AppoggioCommandTextAssegnateAMe = " inner join GruppiSupportoOperatori" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                    " inner join QueryRentadorTecniciComponenti" & _
                    "   on (GruppiSupportoOperatori.SIDOrganizzazione = QueryRentadorTecniciComponenti.SIDOrganizzazione" & _
                    "   and GruppiSupportoOperatori.SIDGruppoSupporto = QueryRentadorTecniciComponenti.SIDGruppoSupporto" & _
                    "   and GruppiSupportoOperatori.SIDOperatore = QueryRentadorTecniciComponenti.SIDOperatore)" & _
                    " where QueryRentadorTecniciComponenti.SIDTecnico = '" & SIDTecnico.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by technician.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by technician.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-technician resource text and the technician's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tecnico & " " & NodoSelezionato.Text

                ' Raised once with the technician-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' General flag-1 group node. A group gathers flag-1 values, possibly from several
            ' organisations, and the ticket must carry one of them.
            Case TipoNodoAlberoStruttura.QG_FLAG_1_DATA

                ' Read from the Tag. The group filter below does not use it, so this read only has
                ' to succeed.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The group id compared with QueryRentadorQGFlag1.SIDQGFlag1.
                Dim SIDQGFlag1 As Guid = CType(NodoSelezionato.Tag.SIDQGFlag1, Guid)

                ' The ticket's flag-1 value is matched to its type row, then to the component rows
                ' of a general flag group. Only the group id is filtered, so every organisation
                ' and flag value in the group counts. A ticket with no flag-1 value cannot satisfy
                ' the join.
                AppoggioCommandText = " inner join TipiFlag1" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                    " inner join QueryRentadorQGFlag1Componenti" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                    " inner join QueryRentadorQGFlag1" & _
                    "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                    " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: group Q holds flag value V1 of organisation A and V2 of organisation B.
                ' Open tickets of A with flag V1 and of B with flag V2 are counted. A ticket of A
                ' with flag V2 fails, because the component join pairs the flag with the ticket's
                ' organisation.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same chain and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Flag-1 group fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiFlag1" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                    " inner join QueryRentadorQGFlag1Componenti" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                    " inner join QueryRentadorQGFlag1" & _
                    "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                    " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view within the flag group.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view within the flag group.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Flag-1 group fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiFlag1" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                    " inner join QueryRentadorQGFlag1Componenti" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag1Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag1.SIDFlag1 = QueryRentadorQGFlag1Componenti.SIDFlag1)" & _
                    " inner join QueryRentadorQGFlag1" & _
                    "   on QueryRentadorQGFlag1.SIDQGFlag1 = QueryRentadorQGFlag1Componenti.SIDQGFlag1" & _
                    " where QueryRentadorQGFlag1.SIDQGFlag1 = '" & SIDQGFlag1.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view within the flag group.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view within the flag group.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The three general-flag branches share this title resource, and the node label
                ' names the group.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & NodoSelezionato.Text

                ' Raised once with the flag-1-group texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' General flag-2 group node, built like the flag-1 group branch.
            Case TipoNodoAlberoStruttura.QG_FLAG_2_DATA

                ' Read from the Tag. Only the group id drives the filter.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The flag-2 group id.
                Dim SIDQGFlag2 As Guid = CType(NodoSelezionato.Tag.SIDQGFlag2, Guid)

                ' Same chain as general flag 1, over the flag-2 tables and columns.
                AppoggioCommandText = " inner join TipiFlag2" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                    " inner join QueryRentadorQGFlag2Componenti" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                    " inner join QueryRentadorQGFlag2" & _
                    "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                    " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over tickets whose flag-2 value is a component of the group in the
                ' ticket's organisation.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same chain and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Flag-2 group fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiFlag2" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                    " inner join QueryRentadorQGFlag2Componenti" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                    " inner join QueryRentadorQGFlag2" & _
                    "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                    " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view within the flag-2 group.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view within the flag-2 group.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Flag-2 group fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiFlag2" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                    " inner join QueryRentadorQGFlag2Componenti" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag2Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag2.SIDFlag2 = QueryRentadorQGFlag2Componenti.SIDFlag2)" & _
                    " inner join QueryRentadorQGFlag2" & _
                    "   on QueryRentadorQGFlag2.SIDQGFlag2 = QueryRentadorQGFlag2Componenti.SIDQGFlag2" & _
                    " where QueryRentadorQGFlag2.SIDQGFlag2 = '" & SIDQGFlag2.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view within the flag-2 group.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view within the flag-2 group.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The shared general-flag resource text and the group's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & NodoSelezionato.Text

                ' Raised once with the flag-2-group texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' General flag-3 group node, built like the other two group branches.
            Case TipoNodoAlberoStruttura.QG_FLAG_3_DATA

                ' Read from the Tag. Only the group id drives the filter.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The flag-3 group id.
                Dim SIDQGFlag3 As Guid = CType(NodoSelezionato.Tag.SIDQGFlag3, Guid)

                ' Same chain as general flag 1, over the flag-3 tables and columns.
                AppoggioCommandText = " inner join TipiFlag3" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                    " inner join QueryRentadorQGFlag3Componenti" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                    " inner join QueryRentadorQGFlag3" & _
                    "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                    " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over tickets whose flag-3 value is a component of the group in the
                ' ticket's organisation.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same chain and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Flag-3 group fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiFlag3" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                    " inner join QueryRentadorQGFlag3Componenti" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                    " inner join QueryRentadorQGFlag3" & _
                    "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                    " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view within the flag-3 group.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view within the flag-3 group.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Flag-3 group fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiFlag3" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                    " inner join QueryRentadorQGFlag3Componenti" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = QueryRentadorQGFlag3Componenti.SIDOrganizzazione" & _
                    "   and TipiFlag3.SIDFlag3 = QueryRentadorQGFlag3Componenti.SIDFlag3)" & _
                    " inner join QueryRentadorQGFlag3" & _
                    "   on QueryRentadorQGFlag3.SIDQGFlag3 = QueryRentadorQGFlag3Componenti.SIDQGFlag3" & _
                    " where QueryRentadorQGFlag3.SIDQGFlag3 = '" & SIDQGFlag3.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view within the flag-3 group.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view within the flag-3 group.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The shared general-flag resource text and the group's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag_generale & " " & NodoSelezionato.Text

                ' Raised once with the flag-3-group texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' The supplier category node raises nothing. Only a supplier data node does.
            Case TipoNodoAlberoStruttura.FORNITORE

            ' Supplier node. The supplier is an attribute of the hardware, so a ticket is included
            ' through the hardware it points at.
            Case TipoNodoAlberoStruttura.FORNITORE_DATA

                ' Organisation for the where clause and the hardware join.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The supplier id compared with Hardware.SIDFornitore.
                Dim SIDFornitore As Guid = CType(NodoSelezionato.Tag.SIDFornitore, Guid)

                ' The supplier is read from the hardware column. No supplier table is joined, so
                ' the hardware row is the only one that must exist.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: organisation O has hardware H1 from supplier S and H2 from supplier T.
                ' An open ticket on H1 is counted for S. One on H2 is not. A ticket on hardware
                ' with no supplier never equals S.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Supplier fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by supplier.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by supplier.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Supplier fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFornitore = '" & SIDFornitore.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by supplier.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by supplier.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-supplier resource text and the supplier's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_fornitore & " " & NodoSelezionato.Text

                ' Raised once with the supplier-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Hardware type node. The filter sits on the hardware row, and the type table only has
            ' to hold a matching row.
            Case TipoNodoAlberoStruttura.TIPO_HARDWARE_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The hardware type id compared with Hardware.SIDTipoHardware.
                Dim SIDTipoHardware As Guid = CType(NodoSelezionato.Tag.SIDTipoHardware, Guid)

                ' The hardware type row must exist in the same organisation. The filter uses the
                ' hardware's own type column.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose hardware is of the selected type in the node's
                ' organisation.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Type fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by hardware type.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by hardware type.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Type fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by hardware type.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by hardware type.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-type resource text and the type's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_hardware & " " & NodoSelezionato.Text

                ' Raised once with the type-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Hardware producer node. The type join stays in place ahead of the producer join.
            Case TipoNodoAlberoStruttura.PRODUTTORE_HARDWARE_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The producer id compared with Hardware.SIDProduttoreHardware.
                Dim SIDProduttoreHardware As Guid = CType(NodoSelezionato.Tag.SIDProduttoreHardware, Guid)

                ' Both the type row and the producer row must exist for the hardware. Hardware
                ' whose type has no TipiHardware row is left out even when the producer matches.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " inner join ProduttoriHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose hardware has the selected producer and a type row,
                ' both in the ticket's organisation.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Producer fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " inner join ProduttoriHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by producer.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by producer.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Producer fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " inner join ProduttoriHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by producer.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by producer.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-producer resource text and the producer's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_produttore_hardware & " " & NodoSelezionato.Text

                ' Raised once with the producer-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Hardware model node. Four joins in a row, from hardware through type and producer to
            ' model.
            Case TipoNodoAlberoStruttura.MODELLO_HARDWARE_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The model id compared with Hardware.SIDModelloHardware.
                Dim SIDModelloHardware As Guid = CType(NodoSelezionato.Tag.SIDModelloHardware, Guid)

                ' The type, producer and model rows must all exist for the hardware. Only the
                ' model id is filtered.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " inner join ProduttoriHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                    " inner join ModelliHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: hardware H has model M but its producer has no ProduttoriHardware row.
                ' An open ticket on H is left out even though the model matches, because the
                ' producer join comes first and is an inner join.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same four joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Model fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " inner join ProduttoriHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                    " inner join ModelliHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by model.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by model.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Model fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiHardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)" & _
                    " inner join ProduttoriHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)" & _
                    " inner join ModelliHardware" & _
                    "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by model.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by model.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-model resource text and the model's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_modello_hardware & " " & NodoSelezionato.Text

                ' Raised once with the model-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' First-level cost centre node. The centre is read from the hardware row, so tickets
            ' without hardware never appear.
            Case TipoNodoAlberoStruttura.CENTRO_COSTO_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The first-level centre id compared with Hardware.SIDCentroCosto.
                Dim SIDCentroCosto As Guid = CType(NodoSelezionato.Tag.SIDCentroCosto, Guid)

                ' The cost centre comes from the hardware the ticket points to, not from the
                ' ticket. A ticket is listed only when its hardware exists in the same
                ' organisation and its first-level centre has a CentriCosto row.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose hardware is assigned to the selected centre.
                ' Hardware at deeper levels below that centre still counts, since its first-level
                ' column holds the same id.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Cost centre fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by first-level centre.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by first-level centre.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Cost centre fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by first-level centre.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by first-level centre.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The first-level resource text and the centre's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_primo_livello & " " & NodoSelezionato.Text

                ' Raised once with the first-level texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Second-level cost centre node. The join needs both centre levels to line up with the
            ' hardware row.
            Case TipoNodoAlberoStruttura.CENTRO_SUB_COSTO_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The second-level centre id compared with Hardware.SIDCentroSubCosto.
                Dim SIDCentroSubCosto As Guid = CType(NodoSelezionato.Tag.SIDCentroSubCosto, Guid)

                ' A second-level cost centre row is keyed by organisation, first-level centre and
                ' its own id, so all three are matched. The filter then uses the hardware's
                ' second-level id. Hardware without a matching CentriSubCosto row drops out of the
                ' inner join.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriSubCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                    "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: hardware H has first-level C1 and second-level S1, and CentriSubCosto
                ' holds a row for C1 and S1 in H's organisation. Open tickets on H are counted for
                ' S1. If no such row exists, the join drops them.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Second-level fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriSubCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                    "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by second-level centre.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by second-level centre.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Second-level fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriSubCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriSubCosto.SIDCentroCosto" & _
                    "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by second-level centre.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by second-level centre.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The second-level resource text and the centre's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_secondo_livello & " " & NodoSelezionato.Text

                ' Raised once with the second-level texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Third-level cost centre node. All three centre columns of the hardware row take part
            ' in the join.
            Case TipoNodoAlberoStruttura.CENTRO_SUB_SUB_COSTO_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The third-level centre id compared with Hardware.SIDCentroSubSubCosto.
                Dim SIDCentroSubSubCosto As Guid = CType(NodoSelezionato.Tag.SIDCentroSubSubCosto, Guid)

                ' The parenthesis closes after the first two conditions, but the two and terms
                ' after it still belong to the same on clause. An on condition runs until the next
                ' join or the where keyword. So organisation, first-level, second-level and
                ' third-level centre are all matched against CentriSubSubCosto. The two view
                ' fragments below use the same layout and behave the same way.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriSubSubCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                    "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                    "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose hardware carries the selected third-level centre
                ' and a matching CentriSubSubCosto row.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' As in the base fragment, the and terms after the closing parenthesis stay part
                ' of this on clause. The third-level centre is matched on all four key columns.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriSubSubCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                    "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                    "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for the unassigned-or-mine view, filtered by third-level centre.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by third-level centre.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Third-level fragment for the mine view, laid out like the other two.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join CentriSubSubCosto" & _
                    "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione" & _
                    "   and Hardware.SIDCentroCosto = CentriSubSubCosto.SIDCentroCosto)" & _
                    "   and Hardware.SIDCentroSubCosto = CentriSubSubCosto.SIDCentroSubCosto" & _
                    "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by third-level centre.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by third-level centre.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The third-level resource text and the centre's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_centro_di_costo_di_terzo_livello & " " & NodoSelezionato.Text

                ' Raised once with the third-level texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Contract node. The contract is a column of the ticket, so no hardware join is
            ' involved.
            Case TipoNodoAlberoStruttura.CONTRATTO_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The contract id compared with Contratti.SIDContratto, which the join makes equal
                ' to the ticket's contract.
                Dim SIDContratto As Guid = CType(NodoSelezionato.Tag.SIDContratto, Guid)

                ' The contract is read from the ticket, and the join requires the contract row in
                ' the ticket's organisation.
                AppoggioCommandText = " inner join Contratti" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Contratti.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets of the organisation opened under the selected contract.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Contract fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Contratti" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Contratti.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by contract.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by contract.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Contract fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Contratti" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Contratti.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by contract.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by contract.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-contract resource text and the contract's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_contratto & " " & NodoSelezionato.Text

                ' Raised once with the contract-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Coverage type node. Three ids from the Tag narrow the query: organisation, contract
            ' and coverage.
            Case TipoNodoAlberoStruttura.TIPO_COPERTURA_DATA

                ' Organisation for the where clause and the joins.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The contract the coverage belongs to. The Tag of a coverage node must expose it.
                Dim SIDContratto As Guid = CType(NodoSelezionato.Tag.SIDContratto, Guid)
                ' The coverage id compared with the ticket's SIDCopertura.
                Dim SIDCopertura As Guid = CType(NodoSelezionato.Tag.SIDCopertura, Guid)

                ' A coverage type is keyed per contract, so the node carries both ids. The ticket
                ' must match organisation, contract and coverage in ContrattiTipiCopertura.
                AppoggioCommandText = " inner join Contratti" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                    " inner join ContrattiTipiCopertura" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                    "   and StoricoChiamate.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and StoricoChiamate.SIDCopertura = '" & SIDCopertura.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Example: coverage K exists under contracts C1 and C2. With the node under C1,
                ' only tickets with contract C1 and coverage K are counted. Tickets under C2 with
                ' K fail the contract term.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Coverage fragment for the unassigned-or-mine view, with all three terms.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Contratti" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                    " inner join ContrattiTipiCopertura" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura = '" & SIDCopertura.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by contract and coverage.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by contract and coverage.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Coverage fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Contratti" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                    " inner join ContrattiTipiCopertura" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiCopertura.SIDContratto" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDCopertura = '" & SIDCopertura.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by contract and coverage.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by contract and coverage.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-coverage resource text and the coverage's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_copertura & " " & NodoSelezionato.Text

                ' Raised once with the coverage-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Priority type node, built like the coverage branch with priority in place of
            ' coverage.
            Case TipoNodoAlberoStruttura.TIPO_PRIORITA_DATA

                ' Organisation for the where clause and the joins.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The contract the priority belongs to.
                Dim SIDContratto As Guid = CType(NodoSelezionato.Tag.SIDContratto, Guid)
                ' The priority id compared with the ticket's SIDPriorità.
                Dim SIDPriorità As Guid = CType(NodoSelezionato.Tag.SIDPriorità, Guid)

                ' As with coverage, a priority is keyed per contract. The ticket's own contract
                ' and priority columns are filtered.
                AppoggioCommandText = " inner join Contratti" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)" & _
                    " inner join ContrattiTipiPriorità" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                    "   and StoricoChiamate.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamate.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and StoricoChiamate.SIDPriorità = '" & SIDPriorità.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets with the selected contract and priority, whose priority
                ' row exists for that contract in ContrattiTipiPriorità.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Priority fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Contratti" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                    " inner join ContrattiTipiPriorità" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità = '" & SIDPriorità.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by contract and priority.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by contract and priority.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Priority fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Contratti" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Contratti.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDContratto = Contratti.SIDContratto)" & _
                    " inner join ContrattiTipiPriorità" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDContratto = ContrattiTipiPriorità.SIDContratto" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDContratto = '" & SIDContratto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDPriorità = '" & SIDPriorità.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by contract and priority.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by contract and priority.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-priority resource text and the priority's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_priorità & " " & NodoSelezionato.Text

                ' Raised once with the priority-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Ticket flag-1 node. One flag value of one organisation, matched directly against the
            ' ticket's flag column.
            Case TipoNodoAlberoStruttura.FLAG_1_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The flag-1 value to match.
                Dim SIDFlag1 As Guid = CType(NodoSelezionato.Tag.SIDFlag1, Guid)

                ' The filter names TipiFlag1.SIDFlag1, which the join makes equal to the ticket's
                ' flag-1 value. A ticket without a flag-1 value is never listed.
                AppoggioCommandText = " inner join TipiFlag1" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag1.SIDFlag1 = '" & SIDFlag1.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets of the organisation whose flag-1 value is the selected
                ' one.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Flag-1 fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiFlag1" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag1.SIDFlag1 = '" & SIDFlag1.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by flag-1 value.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by flag-1 value.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Flag-1 fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiFlag1" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDFlag1 = TipiFlag1.SIDFlag1)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag1.SIDFlag1 = '" & SIDFlag1.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by flag-1 value.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by flag-1 value.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The ticket flag branches and the hardware flag branches share this title
                ' resource.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionato.Text

                ' Raised once with the flag-1 texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Ticket flag-2 node, built like the flag-1 branch.
            Case TipoNodoAlberoStruttura.FLAG_2_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The flag-2 value to match.
                Dim SIDFlag2 As Guid = CType(NodoSelezionato.Tag.SIDFlag2, Guid)

                ' Same rule as flag 1, over TipiFlag2 and the ticket's flag-2 value.
                AppoggioCommandText = " inner join TipiFlag2" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag2.SIDFlag2 = '" & SIDFlag2.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose flag-2 value is the selected one.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Flag-2 fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiFlag2" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag2.SIDFlag2 = '" & SIDFlag2.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by flag-2 value.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by flag-2 value.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Flag-2 fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiFlag2" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDFlag2 = TipiFlag2.SIDFlag2)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag2.SIDFlag2 = '" & SIDFlag2.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by flag-2 value.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by flag-2 value.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The shared flag resource text and the value's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionato.Text

                ' Raised once with the flag-2 texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Ticket flag-3 node, built like the flag-1 branch.
            Case TipoNodoAlberoStruttura.FLAG_3_DATA

                ' Organisation for the where clause.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The flag-3 value to match.
                Dim SIDFlag3 As Guid = CType(NodoSelezionato.Tag.SIDFlag3, Guid)

                ' Same rule as flag 1, over TipiFlag3 and the ticket's flag-3 value.
                AppoggioCommandText = " inner join TipiFlag3" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag3.SIDFlag3 = '" & SIDFlag3.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose flag-3 value is the selected one.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Flag-3 fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiFlag3" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag3.SIDFlag3 = '" & SIDFlag3.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by flag-3 value.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by flag-3 value.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Flag-3 fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiFlag3" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDFlag3 = TipiFlag3.SIDFlag3)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and TipiFlag3.SIDFlag3 = '" & SIDFlag3.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by flag-3 value.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by flag-3 value.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The shared flag resource text and the value's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionato.Text

                ' Raised once with the flag-3 texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Support group node. The ticket's group column drives the filter, with no operator
            ' condition. Unassigned open tickets of the group are therefore included too.
            Case TipoNodoAlberoStruttura.GRUPPO_SUPPORTO_DATA

                ' Organisation for the where clause and the join.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The support group id compared with the ticket's SIDGruppoSupporto.
                Dim SIDGruppoSupporto As Guid = CType(NodoSelezionato.Tag.SIDGruppoSupporto, Guid)

                ' The group is filtered on the ticket's own column. The join also requires the
                ' group row to exist in the ticket's organisation.
                AppoggioCommandText = " inner join GruppiSupporto" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets of the organisation routed to the selected group.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Group fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join GruppiSupporto" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by group.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by group.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Group fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join GruppiSupporto" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by group.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by group.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-group resource text and the group's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_gruppo_supporto & " " & NodoSelezionato.Text

                ' Raised once with the group-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Operator node. This is the only branch that asks the user something before it builds
            ' any text.
            Case TipoNodoAlberoStruttura.OPERATORE_DATA

                ' Organisation used in both the join and the where of every fragment.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The group the operator node sits under. It is used only when the user picks the
                ' per-group list.
                Dim SIDGruppoSupporto As Guid = CType(NodoSelezionato.Tag.SIDGruppoSupporto, Guid)
                ' The operator id compared with GruppiSupportoOperatori.SIDOperatore.
                Dim SIDOperatore As Guid = CType(NodoSelezionato.Tag.SIDOperatore, Guid)
                ' The node carries organisation, group and operator, but the user picks whether
                ' the group narrows the list.
                Dim Selezione As DialogSelezioneGenericoBottoni

                ' A dialog created for this one question. The call below blocks until it closes
                ' and returns which button, if any, was pressed.
                Dim DialogSelezione As FormDialogSelezioneGenerico = New FormDialogSelezioneGenerico()
                ' Button captions are passed in button order. The first button is the per-group
                ' list and the second is the list across all groups. The checks below depend on
                ' that order.
                Selezione = DialogSelezione.ShowDialogConDati(My.Resources.Selezionare_il_tipo_di_elenco_desiderato, _
                                                              My.Resources.Vuoi_visualizzare_l_elenco_dei_ticket_per_gruppo_oppure_per_tutti_i_gruppi, _
                                                              My.Resources.Per_gruppo, _
                                                              My.Resources.Per_tutti_i_gruppi)
                ' The choice is already held in Selezione, so the form is released here and not
                ' touched again.
                DialogSelezione.Dispose()
                ' Processes pending window messages, so the area behind the closed dialog can
                ' repaint before the queries are raised and run.
                Application.DoEvents()

                ' Closing the dialog without a choice leaves the method without raising the event.
                ' The base texts built above are simply dropped.
                If Selezione = DialogSelezioneGenericoBottoni.BUTTON_NESSUNO Then
                    ' Leaves before any fragment is built, so no event is raised for a cancelled
                    ' choice.
                    Exit Sub
                End If

                ' The where starts with the organisation alone, so the optional group term and the
                ' operator term can each be appended as an and clause. The open-ticket condition
                ' is appended last. Every appended piece begins with spaces so it does not fuse
                ' with the text before it.
                AppoggioCommandText = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' BUTTON_1 adds the ticket's own support group as a condition. Any other non-empty
                ' choice leaves the group out, and only the operator condition remains.
                If Selezione = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    ' Example with BUTTON_1: the where reads organisation O, group G, operator P
                    ' and open status. With the other button the group term is missing, so the
                    ' ticket matches whatever group it sits in, as long as it is assigned to P in
                    ' O.
                    AppoggioCommandText = AppoggioCommandText & "   and StoricoChiamate.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' The operator is matched through the membership row. The ticket's
                ' assigned-operator login SID is joined to SIDOperatoreNT, and the node's
                ' SIDOperatore is filtered on that same row.
                AppoggioCommandText = AppoggioCommandText & "   and GruppiSupportoOperatori.SIDOperatore = '" & SIDOperatore.ToString & "'"
                ' The open-ticket term is added last, after the optional group and the operator
                ' terms, so it is always present whichever button was chosen.
                AppoggioCommandText = AppoggioCommandText & "   and StoricoChiamate.DataChiusura is null"
                ' Count for StoricoChiamate with the operator fragment. The derived table keeps
                ' one row per organisation, login SID and operator. An operator who belongs to
                ' three groups would otherwise repeat each of his tickets three times.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same fragment and the base order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' The view fragment mirrors the base one: organisation first, the optional group,
                ' then operator and open status.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' The dialog choice is applied the same way to each of the three sources. This
                ' keeps the three lists and their counts over the same scope.
                If Selezione = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    ' Group term for the unassigned-or-mine view, added only for BUTTON_1.
                    AppoggioCommandTextNonAssegnateEAssegnateAMe = AppoggioCommandTextNonAssegnateEAssegnateAMe & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' Operator term for the unassigned-or-mine view, matched through the derived
                ' membership table.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = AppoggioCommandTextNonAssegnateEAssegnateAMe & "   and GruppiSupportoOperatori.SIDOperatore = '" & SIDOperatore.ToString & "'"
                ' Open-ticket term for the view, appended last as in the base fragment.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = AppoggioCommandTextNonAssegnateEAssegnateAMe & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for the unassigned-or-mine view, filtered by operator.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by operator.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Mine-view fragment, starting with the join and the organisation-only where, like
                ' the other two.
                AppoggioCommandTextAssegnateAMe = " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT, SIDOperatore from GruppiSupportoOperatori) as GruppiSupportoOperatori" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Same group rule as for the other two sources, driven by the same single dialog
                ' result.
                If Selezione = DialogSelezioneGenericoBottoni.BUTTON_1 Then
                    ' Group term for the mine view, again only for BUTTON_1.
                    AppoggioCommandTextAssegnateAMe = AppoggioCommandTextAssegnateAMe & "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                End If
                ' Operator term for the mine view.
                AppoggioCommandTextAssegnateAMe = AppoggioCommandTextAssegnateAMe & "   and GruppiSupportoOperatori.SIDOperatore = '" & SIDOperatore.ToString & "'"
                ' Open-ticket term for the mine view.
                AppoggioCommandTextAssegnateAMe = AppoggioCommandTextAssegnateAMe & "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by operator.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by operator.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-operator resource text and the operator's label, whichever button was
                ' chosen.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_operatore & " " & NodoSelezionato.Text

                ' Raised once, and only when the user picked a button.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Fault type node. The fault type is a ticket column, joined to its type row in the
            ' same organisation.
            Case TipoNodoAlberoStruttura.TIPO_GUASTO_DATA

                ' Organisation for the where clause and the join.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The fault type id compared with the ticket's SIDGuasto.
                Dim SIDGuasto As Guid = CType(NodoSelezionato.Tag.SIDGuasto, Guid)

                ' The ticket's fault type is filtered directly, and the join requires its
                ' TipiGuasto row in the same organisation.
                AppoggioCommandText = " inner join TipiGuasto" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamate.SIDGuasto = '" & SIDGuasto.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets of the organisation with the selected fault type.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Fault fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiGuasto" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto = '" & SIDGuasto.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by fault type.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by fault type.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Fault fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiGuasto" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = TipiGuasto.SIDGuasto)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDGuasto = '" & SIDGuasto.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by fault type.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by fault type.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-fault resource text and the fault type's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_guasto & " " & NodoSelezionato.Text

                ' Raised once with the fault-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' Suspension type node. It matches on the suspension type recorded on the ticket,
            ' joined to its type row.
            Case TipoNodoAlberoStruttura.TIPO_SOSPENSIONE_DATA

                ' Organisation for the where clause and the join.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The suspension type id compared with the ticket's SIDSospensione.
                Dim SIDSospensione As Guid = CType(NodoSelezionato.Tag.SIDSospensione, Guid)

                ' Only open tickets whose suspension type equals the node's are listed. A ticket
                ' with no suspension type cannot match the inner join.
                AppoggioCommandText = " inner join TipiSospensione" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamate.SIDSospensione = '" & SIDSospensione.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose recorded suspension type is the selected one.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same join and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Suspension fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join TipiSospensione" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione = '" & SIDSospensione.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by suspension type.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by suspension type.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Suspension fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join TipiSospensione" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = TipiSospensione.SIDSospensione)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDSospensione = '" & SIDSospensione.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by suspension type.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by suspension type.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-suspension resource text and the type's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_tipo_sospensione & " " & NodoSelezionato.Text

                ' Raised once with the suspension-scoped texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            Case TipoNodoAlberoStruttura.SERVIZIO_ACCESSORIO_DATA

                ' The node carries the organisation and the accessory service, and both end up in
                ' every where below.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The service id compared with
                ' StoricoChiamateServiziAccessori.SIDServizioAccessorio in all three sources.
                Dim SIDServizioAccessorio As Guid = CType(NodoSelezionato.Tag.SIDServizioAccessorio, Guid)

                ' This branch replaces the base select with a distinct version. The join to
                ' StoricoChiamateServiziAccessori can return a ticket more than once, and distinct
                ' collapses those rows to one per ticket. Under select distinct, SQL Server
                ' accepts order by columns only if they appear in the select list. That is why
                ' Organizzazioni.DescrizioneOrganizzazione is added as an extra last column here
                ' and in the two view selects below. Without it the ordered query is rejected.
                ' Rows from this branch therefore carry one column more than rows from every other
                ' branch.
                CommandTextAllRecord = "Select distinct StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento," & _
            " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware," & _
             " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto," & _
             " StoricoChiamate.EMailContatto," & _
             " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura," & _
             " StoricoChiamate.DataApertura," & _
             " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura," & _
             " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto," & _
             " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione," & _
             " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
             " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
             " StoricoChiamate.DataSospensione," & _
             " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
             " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura," & _
             " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
             " StoricoChiamate.SIDRiparazione," & _
            " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1," & _
            " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2," & _
            " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3," & _
             " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica," & _
             " StoricoChiamate.DataModifica," & _
             " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione," & _
             "   StoricoChiamate.SIDContratto," & _
             "   StoricoChiamate.SIDCopertura," & _
             "   StoricoChiamate.SIDPriorità," & _
             "   StoricoChiamate.SIDHardware," & _
             "   StoricoChiamate.DataApertura) as DataResponseLimite," & _
             " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione," & _
             "   StoricoChiamate.SIDContratto," & _
             "   StoricoChiamate.SIDCopertura," & _
             "   StoricoChiamate.SIDPriorità," & _
             "   StoricoChiamate.SIDHardware," & _
             "   StoricoChiamate.DataApertura) as DataFixLimite," & _
             " Organizzazioni.DescrizioneOrganizzazione" & _
            " from StoricoChiamate" & _
             " inner join Organizzazioni" & _
             "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                ' The link table is joined on organisation, reference year and call number. These
                ' are the three columns that together identify a ticket. Only open tickets of the
                ' node's organisation that carry the selected accessory service are kept.
                AppoggioCommandText = " inner join StoricoChiamateServiziAccessori" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                    "   and StoricoChiamate.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                    "   and StoricoChiamate.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count for StoricoChiamate. It takes the same link join and where as the list,
                ' applied to the count prefix built at the start.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The distinct list gets the fragment and the base order by. Each order-by column
                ' is in its select list.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' For the two view sources, the accessory-service join and the whole where clause
                ' are written into the select text itself. The other branches put them into a
                ' helper fragment instead. The distinct rule holds here too:
                ' DescrizioneOrganizzazione stays in the select list because the order by names
                ' it.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = "Select distinct VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3," & _
          " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
          " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica," & _
          " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite," & _
          " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite," & _
          " Organizzazioni.DescrizioneOrganizzazione" & _
          " from VWStoricoChiamateNonAssegnateEAssegnateAMe" & _
          " inner join Organizzazioni" & _
           "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" & _
            " inner join StoricoChiamateServiziAccessori" & _
             "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
             "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
             "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
            " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
            "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
               "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' The view's helper fragment is still empty here, so this count is the count
                ' prefix followed by the link join and where written in place. It covers the same
                ' ticket key, service and open status as the list.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & _
                    " inner join StoricoChiamateServiziAccessori" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' The view helper fragment is still empty in this branch. This line therefore adds
                ' only the order by to the select built above, which already holds the join and
                ' the filter.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Mine-view list rebuilt as a distinct select, with the link join and the where
                ' written into it and DescrizioneOrganizzazione added last.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = "Select distinct VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
          " VWStoricoChiamateAssegnateAMe.AnnoRiferimento," & _
          " VWStoricoChiamateAssegnateAMe.NumeroChiamata," & _
          " VWStoricoChiamateAssegnateAMe.SIDHardware," & _
          " VWStoricoChiamateAssegnateAMe.NomeContatto," & _
          " VWStoricoChiamateAssegnateAMe.TelefonoContatto," & _
          " VWStoricoChiamateAssegnateAMe.EMailContatto," & _
          " VWStoricoChiamateAssegnateAMe.SIDContratto," & _
          " VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
          " VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
          " VWStoricoChiamateAssegnateAMe.DataApertura," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura," & _
          " VWStoricoChiamateAssegnateAMe.SIDGuasto," & _
          " VWStoricoChiamateAssegnateAMe.NoteGuasto," & _
          " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto," & _
          " VWStoricoChiamateAssegnateAMe.DataAssegnazione," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato," & _
          " VWStoricoChiamateAssegnateAMe.DataSospensione," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione," & _
          " VWStoricoChiamateAssegnateAMe.SIDSospensione," & _
          " VWStoricoChiamateAssegnateAMe.NoteSospensione," & _
          " VWStoricoChiamateAssegnateAMe.DataChiusura," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura," & _
          " VWStoricoChiamateAssegnateAMe.SIDRiparazione," & _
          " VWStoricoChiamateAssegnateAMe.NoteRiparazione," & _
          " VWStoricoChiamateAssegnateAMe.SIDFlag1," & _
          " VWStoricoChiamateAssegnateAMe.NoteFlag1," & _
          " VWStoricoChiamateAssegnateAMe.SIDFlag2," & _
          " VWStoricoChiamateAssegnateAMe.NoteFlag2," & _
          " VWStoricoChiamateAssegnateAMe.SIDFlag3," & _
          " VWStoricoChiamateAssegnateAMe.NoteFlag3," & _
          " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica," & _
          " VWStoricoChiamateAssegnateAMe.DataModifica," & _
          " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite," & _
          " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione," & _
          "   VWStoricoChiamateAssegnateAMe.SIDContratto," & _
          "   VWStoricoChiamateAssegnateAMe.SIDCopertura," & _
          "   VWStoricoChiamateAssegnateAMe.SIDPriorità," & _
          "   VWStoricoChiamateAssegnateAMe.SIDHardware," & _
          "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite," & _
          " Organizzazioni.DescrizioneOrganizzazione" & _
          " from VWStoricoChiamateAssegnateAMe" & _
          " inner join Organizzazioni" & _
           "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" & _
            " inner join StoricoChiamateServiziAccessori" & _
             "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
             "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
             "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
            " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
            "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
               "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Mine-view count built the same way as the other view's count: the prefix, an
                ' empty helper fragment, then the join and where written in place.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & _
                    " inner join StoricoChiamateServiziAccessori" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = StoricoChiamateServiziAccessori.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = StoricoChiamateServiziAccessori.AnnoRiferimento" & _
                    "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = StoricoChiamateServiziAccessori.NumeroChiamata)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and StoricoChiamateServiziAccessori.SIDServizioAccessorio = '" & SIDServizioAccessorio.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' As for the other view, only the order by is appended here. The helper fragment
                ' for this view was never set in this branch, so it adds no text.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The per-service resource text and the service's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_servizio_accessorio & " " & NodoSelezionato.Text

                ' Raised once with the service-scoped texts. The three lists here carry the extra
                ' description column.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' These list nodes produce no query and raise no event.
            Case TipoNodoAlberoStruttura.LISTINO_SERVIZI_DATA

                'Chiamata puo fartla su tutte
            Case TipoNodoAlberoStruttura.LISTA_NEGOZI_CATENA_DATA

                'Chiamata puo fartla su tutte
            Case TipoNodoAlberoStruttura.LISTA_METODI_CALCOLO_SLA_DATA

                'Chiamata puo fartla su tutte

            Case TipoNodoAlberoStruttura.FLAG_1_HARDWARE_DATA

                ' Organisation for the where clause and the joins.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The hardware flag-1 value compared with Hardware.SIDFlag1Hardware.
                Dim SIDFlag1Hardware As Guid = CType(NodoSelezionato.Tag.SIDFlag1Hardware, Guid)

                ' This flag belongs to the hardware, not the ticket. The ticket's hardware must
                ' carry the selected flag-1 value and have its type row.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag1Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose hardware carries the selected flag-1 value and has
                ' its TipiFlag1Hardware row in the same organisation.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Hardware flag-1 fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag1Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by hardware flag 1.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by hardware flag 1.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Hardware flag-1 fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag1Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag1Hardware = '" & SIDFlag1Hardware.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by hardware flag 1.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by hardware flag 1.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' Reuses the ticket-flag title resource, so the node label is what marks this as a
                ' hardware flag.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionato.Text

                ' Raised once with the hardware-flag-1 texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' The category node raises nothing. Only the data node below builds queries.
            Case TipoNodoAlberoStruttura.FLAG_2_HARDWARE

            ' Hardware flag-2 data node. Only this data node builds queries; its category node
            ' above does not.
            Case TipoNodoAlberoStruttura.FLAG_2_HARDWARE_DATA

                ' Organisation for the where clause and the joins.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The hardware flag-2 value compared with Hardware.SIDFlag2Hardware.
                Dim SIDFlag2Hardware As Guid = CType(NodoSelezionato.Tag.SIDFlag2Hardware, Guid)

                ' Same pattern as hardware flag 1, over the flag-2 column and table.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag2Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose hardware carries the selected flag-2 value.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Hardware flag-2 fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag2Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by hardware flag 2.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by hardware flag 2.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Hardware flag-2 fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag2Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag2Hardware = '" & SIDFlag2Hardware.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by hardware flag 2.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by hardware flag 2.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The shared flag resource text and the value's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionato.Text

                ' Raised once with the hardware-flag-2 texts.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

            ' The category node raises nothing.
            Case TipoNodoAlberoStruttura.FLAG_3_HARDWARE

            ' Hardware flag-3 data node, built like the other hardware flag branches.
            Case TipoNodoAlberoStruttura.FLAG_3_HARDWARE_DATA

                ' Organisation for the where clause and the joins.
                Dim SIDOrganizzazione As Guid = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The hardware flag-3 value compared with Hardware.SIDFlag3Hardware.
                Dim SIDFlag3Hardware As Guid = CType(NodoSelezionato.Tag.SIDFlag3Hardware, Guid)

                ' Same pattern as hardware flag 1, over the flag-3 column and table.
                AppoggioCommandText = " inner join Hardware" & _
                    "   on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and StoricoChiamate.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag3Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                    " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'" & _
                    "   and StoricoChiamate.DataChiusura is null"
                ' Count over open tickets whose hardware carries the selected flag-3 value.
                CommandTextCountRecord = CommandTextCountRecord & AppoggioCommandText
                ' The list gets the same joins and the order by.
                CommandTextAllRecord = CommandTextAllRecord & AppoggioCommandText & OrderByAreaCaricoScarico

                ' Hardware flag-3 fragment for the unassigned-or-mine view.
                AppoggioCommandTextNonAssegnateEAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag3Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                    " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'" & _
                    "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura is null"
                ' Count for that view, filtered by hardware flag 3.
                CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe
                ' List for that view, filtered by hardware flag 3.
                CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico = CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico & AppoggioCommandTextNonAssegnateEAssegnateAMe & OrderByAreaCaricoScaricoNonAssegnateEAssegnateAMe

                ' Hardware flag-3 fragment for the mine view.
                AppoggioCommandTextAssegnateAMe = " inner join Hardware" & _
                    "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione" & _
                    "   and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)" & _
                    " inner join TipiFlag3Hardware" & _
                    "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione" & _
                    "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)" & _
                    " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'" & _
                    "   and Hardware.SIDFlag3Hardware = '" & SIDFlag3Hardware.ToString & "'" & _
                    "   and VWStoricoChiamateAssegnateAMe.DataChiusura is null"
                ' Count for the mine view, filtered by hardware flag 3.
                CommandTextCountRecordAssegnateAMeAreaCaricoScarico = CommandTextCountRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe
                ' List for the mine view, filtered by hardware flag 3.
                CommandTextAllRecordAssegnateAMeAreaCaricoScarico = CommandTextAllRecordAssegnateAMeAreaCaricoScarico & AppoggioCommandTextAssegnateAMe & OrderByAreaCaricoScaricoAssegnateAMe

                ' The shared flag resource text and the value's label.
                Titolo = My.Resources.Elenco_chiamate_aperte_per_flag & " " & NodoSelezionato.Text

                ' The last raising branch of the Select Case. It raises once with the
                ' hardware-flag-3 texts, and a node type that matches no case reaches the end of
                ' the method without raising anything.
                RaiseEvent RichiestaQueryChiamateAperte250(Server, DataBase, Me.ConnectionTimeOut_internal, VersioneDataBase, _
                                                        CommandTextCountRecord, _
                                                        CommandTextCountRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextCountRecordAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecord, _
                                                        CommandTextAllRecordNonAssegnateEAssegnateAMeAreaCaricoScarico, _
                                                        CommandTextAllRecordAssegnateAMeAreaCaricoScarico, _
                                                        Titolo)

        End Select

    End Sub

#End Region

End Class
