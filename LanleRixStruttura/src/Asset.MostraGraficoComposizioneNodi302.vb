' Builds the two SQL queries and the two titles for a composition bar chart of the node selected
' in the Albero tree, then raises RichiestaQueryComposizione so that a handler can run them and
' draw the chart. After a Yes to the opening warning, the node's Tag supplies the server, the
' database, the configuration and the SIDs of the enclosing levels, and the node type picks one
' branch of a large Select Case. Each branch may ask what to count and what to leave out, through
' chooser dialogs, Yes/No message boxes and a date form. It then writes the select list, the from,
' join, where and group by text, and the titles. The count query and the sorted data query share
' the same queryFrom text, so both see the same rows. Answering No at the start, or cancelling a
' chooser or date prompt, returns without raising the event.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.FunzioniComuni
Imports LanleRix.ModuliComuni
Imports Microsoft.Win32
Imports LanleRix.Registry
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRixCon.MetodiRemoti
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Public "


    ''' <summary>
    ''' The method takes no arguments. Its inputs come from Me.Albero.SelectedNode and from the
    ''' prompts shown along the way, and its only output is the event raised at the end. It can
    ''' leave early at several points, and then no event is raised, so a handler never receives a
    ''' half-built query. MsgBox prompts are modal, so each one blocks until the user answers.
    ''' </summary>
    Public Sub MostraGraficoComposizioneNodi302()

        ' NESSUNO means "nothing chosen". Branches without a chooser dialog never change it and
        ' never test it, so they go on even though it stays NESSUNO.
        Dim tipoOggettoScelto As TipoOggettoComposizione = TipoOggettoComposizione.NESSUNO
        ' The server and database names come from the Tag and are used twice. They feed the
        ' description lookups that build the chart title, and they are passed unchanged as the
        ' first two event arguments. The chart query therefore runs against the database the
        ' selected node belongs to.
        Dim nomeServerSelezionato As String
        Dim nomeDBSelezionato As String
        Dim configurazioneLanlerixSelezionato As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ' The node type read from the Tag is the only value the main Select Case tests. A type
        ' with no Case falls straight through to the event.
        Dim tipoNodoAdpSelezionato As New TipoNodoAlberoStruttura

        ' selectQuery ends up as the select list, then queryFrom, then queryOrderBy, in that
        ' order. For a Fornitori node it reads: Select Fornitori.DescrizioneFornitore as
        ' Descrizione, count(*) as Quantità, Fornitori.SIDFornitore as SID from Hardware inner
        ' join Fornitori on (...) where Hardware.SIDOrganizzazione = '<organisation guid>' group
        ' by Fornitori.DescrizioneFornitore, Fornitori.SIDFornitore order by Descrizione.
        Dim selectQuery As String
        ' selectQueryNumeroRecord receives the same queryFrom text but neither the select list nor
        ' the order by. In the Fornitori example it is Select count(*) as NumeroRecord, followed
        ' by the identical from-to-group-by text.
        Dim selectQueryNumeroRecord As String
        Dim nodoSelezionato As New TreeNode

        ' queryFrom holds everything from the from keyword through the group by. Each branch
        ' starts it with a plain assignment and then appends clause by clause in SQL order: from,
        ' joins, where, extra and-conditions, group by. An and-condition appended before the where
        ' has been opened would produce invalid SQL.
        Dim queryFrom As String
        Dim queryOrderBy As String
        ' titoloGrafico names the scope the chart covers, such as the database, an organisation,
        ' an area or a contract. titoloAsse names what is counted and the level it is grouped by.
        ' In ticket branches titoloAsse also carries the chosen date range.
        Dim titoloGrafico As String
        Dim titoloAsse As String

        ' The location SIDs are read from the Tag only in the branches that filter on them. A
        ' Building node, for example, fills sidOrganizzazione, sidArea and sidSito but not
        ' sidBuilding, because buildings are the grouping level there and not a filter.
        Dim sidOrganizzazione As Guid
        Dim sidArea As Guid
        Dim sidSito As Guid
        Dim sidBuilding As Guid
        Dim sidPiano As Guid
        Dim sidRoom As Guid

        ' Each description holds the name of the parent entity, read from the database for the
        ' chart title. None of them reaches the SQL text.
        Dim descrizioneOrganizzazione As String
        Dim descrizioneArea As String
        Dim descrizioneSito As String
        Dim descrizioneBuilding As String

        Dim descrizionePiano As String
        Dim descrizioneRoom As String

        ' The cost-centre SIDs act as filters only in the second- and third-level branches. A
        ' CentroSubCosto node fills sidCentroCosto, and a CentroSubSubCosto node fills both
        ' variables.
        Dim sidCentroCosto As Guid
        Dim sidCentroSubCosto As Guid

        Dim descrizioneCentroCosto As String
        Dim descrizioneCentroSubCosto As String

        ' sidContratto is filled by the two single-contract branches, priority and coverage. In
        ' both it restricts the counted rows through their own SIDContratto column.
        Dim sidContratto As Guid
        Dim descrizioneContratto As String

        ' The hardware type SID scopes both the manufacturer chart and the model chart. The model
        ' chart also needs the manufacturer SID below.
        Dim sidTipoHardware As Guid
        Dim descrizioneTipoHardware As String

        Dim sidProduttoreHardware As Guid
        Dim descrizioneProduttoreHardware As String

        ' And binds tighter than Or, so Not DefaultButton2 masks only Question. The style is 4 Or
        ' (32 And Not 256), which is 4 Or 32 = 36: Yes/No buttons, the question icon and the first
        ' button, Yes, as default. Only a Yes answer lets the method go on. No, or any other
        ' result, returns before the tree is touched, so nothing below runs without that
        ' confirmation.
        Select Case MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata + ". " + My.Resources.Vuoi_proseguire, (MsgBoxStyle.YesNo Or MsgBoxStyle.Question And (Not MsgBoxStyle.DefaultButton2)), My.Resources.Attenzione)
            ' The Yes case has an empty body. Execution leaves the Select and carries on to read
            ' the selected node.
            Case MsgBoxResult.Yes
            Case MsgBoxResult.No
                Return
            Case Else
                Return
        End Select

        ' ----------------------------
        ' config dati server e db
        ' ----------------------------
        nodoSelezionato = Me.Albero.SelectedNode
        ' This requires a selected node. With no selection, SelectedNode is Nothing and reading
        ' Tag fails here. Tag is read late-bound. The object in it must expose TipoNodo,
        ' NomeServer, NomeDataBase and ConfigurazioneLanleRix, plus whichever SID properties the
        ' matched Case reads below. A missing member fails only at run time.
        tipoNodoAdpSelezionato = nodoSelezionato.Tag.TipoNodo
        ' NomeServer and NomeDataBase are read for every node type, including types that match no
        ' Case below, because both values are event arguments.
        nomeServerSelezionato = nodoSelezionato.Tag.NomeServer
        nomeDBSelezionato = nodoSelezionato.Tag.NomeDataBase
        ' The configuration object is passed only to the chooser dialogs. None of the query text
        ' depends on it, and branches without a chooser never use it.
        configurazioneLanlerixSelezionato = nodoSelezionato.Tag.ConfigurazioneLanleRix

        ' The node type names the level whose entries become the chart's groups. The Tag supplies
        ' the SIDs of the enclosing levels, which become where filters, and the chart title names
        ' that parent. For example, a Sito node groups sites and filters by organisation and area.
        Select Case tipoNodoAdpSelezionato

            ' Organisation, organisation-list and database nodes all chart the whole database
            ' grouped by organisation. No organisation filter is applied in this branch, and the
            ' title names the database instead.
            Case TipoNodoAlberoStruttura.Organizzazione, TipoNodoAlberoStruttura.Organizzazione250, TipoNodoAlberoStruttura.Organizzazioni, TipoNodoAlberoStruttura.DataBase

                ' The chooser is created, shown and disposed through explicit calls rather than a
                ' Using block, as in the other chooser branches.
                Dim formSceltaTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                ' The three-way dialog offers enterprise services, workstations and hardware.
                ' NESSUNO, the initial value of tipoOggettoScelto, is what a cancelled dialog
                ' yields and ends the method. The inner Select covers exactly those three types.
                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                ' Dispose runs before the result is tested. This is fine because the choice has
                ' already been copied into tipoOggettoScelto.
                formSceltaTipoOggetto.Dispose()
                ' Leaving here means no query text has been built yet and no event is raised. The
                ' tree selection is left as it was.
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Descrizione, Quantità and SID are the fixed output shape. Quantità counts joined
                ' rows, so each bar is the number of counted objects linked to that group.
                selectQuery = "Select Organizzazioni.DescrizioneOrganizzazione as Descrizione,"
                ' count(*) counts joined rows, so each bar's height is the number of counted rows
                ' that reached that group after all joins and filters. It is not a count of
                ' distinct descriptions.
                selectQuery &= " count(*) as Quantità,"
                ' SID is the third column in every branch. It carries the key of the grouping
                ' entity, so a handler can tell apart two bars that share a description.
                selectQuery &= " Organizzazioni.SIDOrganizzazione as SID"
                ' This header is completed later with exactly the same from, join, where and group
                ' by text as selectQuery. Both queries then cover the same rows. Any filter added
                ' to queryFrom after the two have been concatenated would reach neither, so every
                ' condition must be in place before the append.
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' The inner Select has one Case for each type the dialog offers, so every
                ' non-NESSUNO result sets queryFrom and both titles.
                Select Case tipoOggettoScelto
                    Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE

                        ' No where is added for enterprise services at database level. Services of
                        ' every organisation that has a matching Organizzazioni row are counted,
                        ' and no discharged or exit question is asked.
                        queryFrom = " from SEGruppiDiServiziServiziEnterprise"
                        queryFrom &= " inner join Organizzazioni"
                        ' This join is on the organisation SID only, because grouping happens at
                        ' organisation level. Inner joins drop any row whose organisation has no
                        ' match, so such rows are missing from both queries.
                        queryFrom &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        ' At database level the title names the database itself, because there is
                        ' no single parent entity. No description lookup is needed, so this branch
                        ' makes no extra database round trip before the event.
                        titoloGrafico = My.Resources.Composizione_database + " " + nomeDBSelezionato
                        ' ToLower uses the current culture, so the lower-cased label follows the
                        ' user's locale.
                        titoloAsse = My.Resources.Servizi_enterprise_raggruppati_per + " " + My.Resources.Organizzazione.ToLower

                    Case TipoOggettoComposizione.POSTAZIONE

                        ' Each workstation row counts once. The join only supplies the
                        ' organisation's description and SID as the bar label and key.
                        queryFrom = " from Postazioni"
                        queryFrom &= " inner join Organizzazioni"
                        queryFrom &= "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        ' The two workstations named by GUID_POSTAZIONE_CARICO and
                        ' GUID_POSTAZIONE_SCARICO_250 are always left out of workstation counts,
                        ' with no question asked. Guid.ToString gives the 36-character hyphenated
                        ' form, 8-4-4-4-12 hex digits, so the quoted literal never contains a
                        ' quote character.
                        queryFrom &= " where Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                        ' Answering No leaves out workstations in the room GUID_ROOM_USCITA. The
                        ' fragment starts with " and" because the where was opened above. Yes adds
                        ' nothing, so those workstations are counted.
                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then

                            ' Under standard SQL null comparison, a workstation whose SIDRoom is
                            ' NULL also fails this <> test. It is dropped together with the
                            ' exit-room workstations.
                            queryFrom &= "   and Postazioni.SIDRoom <> '" + GUID_ROOM_USCITA.ToString + "'"

                        End If

                        ' The titles are set after the query text, but neither depends on the
                        ' other, so the order of these assignments has no effect on the SQL.
                        titoloGrafico = My.Resources.Composizione_database + " " + nomeDBSelezionato
                        titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Organizzazione.ToLower

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        ' Hardware is linked to the organisation through its own
                        ' SIDOrganizzazione, with no workstation join. Hardware with any
                        ' SIDPostazione value is counted at this level.
                        queryFrom = " from Hardware"
                        queryFrom &= " inner join Organizzazioni"
                        queryFrom &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        ' Here the hardware query has no where yet, so the condition opens one.
                        ' Answering Yes leaves queryFrom with no where at all, and every hardware
                        ' row of every organisation that joins is counted. Only the
                        ' GUID_POSTAZIONE_SCARICO_250 workstation is excluded on No;
                        ' GUID_POSTAZIONE_CARICO is not touched for hardware.
                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            ' Under standard SQL null comparison, hardware whose SIDPostazione is
                            ' NULL also fails this <> test. It is left out along with the
                            ' discharged workstation's hardware.
                            queryFrom &= " where Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                        ' The title is the same database composition title as in the other two
                        ' object types. Only the axis text changes with what is counted.
                        titoloGrafico = My.Resources.Composizione_database + " " + nomeDBSelezionato
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Organizzazione.ToLower

                End Select

                ' The query groups by both description and SID, so two entries sharing a name but
                ' with different SIDs stay as separate bars. The SID column lets each bar be
                ' traced to its row. The group by must be the last clause of queryFrom because the
                ' order by is appended after it.
                queryFrom &= " group by Organizzazioni.DescrizioneOrganizzazione, Organizzazioni.SIDOrganizzazione"
                ' At this point queryFrom already ends with the group by. This count query
                ' therefore returns one row per group, each NumeroRecord holding that group's
                ' count, and not a single grand total. It never gets the order by; only
                ' selectQuery is sorted. The same pattern repeats in every branch below.
                selectQueryNumeroRecord &= queryFrom
                ' Sorting uses the output alias Descrizione, which SQL Server accepts in ORDER BY
                ' but would not accept in WHERE or GROUP BY. This is why the group by repeats the
                ' full column names.
                queryOrderBy = " order by Descrizione"

                ' The order by is appended after queryFrom, so it lands after the group by, which
                ' is the position SQL requires. The count query above never receives it.
                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' An Area node charts one organisation, grouped by area. The organisation description
            ' is read from the database before the dialog, so that round trip happens even if the
            ' user then cancels.
            Case TipoNodoAlberoStruttura.Area

                ' Area charts offer only workstations and hardware. Enterprise services are
                ' offered only in the database and cost-centre branches.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                ' Tag values are late-bound and converted to Guid here. A Tag without a
                ' SIDOrganizzazione member, or one whose value cannot convert, fails at this line.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' LeggiDescrizioneOrganizzazione is reached through ModuliComuni_internal. Its
                ' result appears only in titoloGrafico, never in the query.
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' The two-way chooser receives the configuration object plus the two object types
                ' on offer. NESSUNO again signals a cancelled dialog.
                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are areas. Each one carries the area description, the row count and the
                ' area SID.
                selectQuery = "Select Aree.DescrizioneArea as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Aree.SIDArea as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    ' One Case lists both types, and the If inside separates them. The nested
                    ' Select has no Case Else, so a result outside the two types passed to the
                    ' dialog would leave queryFrom unset before the group by is appended.
                    Case TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.POSTAZIONE

                        ' The If separates only the from, join and where text. The titles that
                        ' follow are chosen by a second If on the same value, and the group by is
                        ' shared.
                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then

                            ' The hardware path runs Hardware, then Postazioni, then Aree. The
                            ' grouping reads the area from the workstation, so a workstation join
                            ' is needed before Aree can be reached.
                            queryFrom = " from Hardware"

                            queryFrom &= " inner join Postazioni"
                            ' Hardware is tied to its workstation through the pair of organisation
                            ' SID and workstation SID. Area membership comes from the workstation,
                            ' not from the hardware row. Hardware whose workstation has no area,
                            ' or no matching workstation, is dropped by the inner joins.
                            queryFrom &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            queryFrom &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                            queryFrom &= " inner join Aree"
                            ' Every join in this method pairs SIDOrganizzazione as well as the
                            ' entity SID. A row can only match a lookup row of its own
                            ' organisation.
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDArea = Aree.SIDArea)"

                            ' The hardware branch filters on Hardware.SIDOrganizzazione, not on
                            ' the workstation's. The join above already forces the two to be
                            ' equal, so either column gives the same rows.
                            queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                                ' This excludes only GUID_POSTAZIONE_SCARICO_250, and only on No.
                                ' Hardware at GUID_POSTAZIONE_CARICO is always counted at this
                                ' level.
                                queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                            End If

                        Else

                            ' Workstations join Aree directly on their own SIDArea together with
                            ' the organisation SID.
                            queryFrom = " from Postazioni"

                            queryFrom &= " inner join Aree"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDArea = Aree.SIDArea)"

                            ' The organisation filter is on the workstation's column. The Aree
                            ' join pairs it with Aree.SIDOrganizzazione, so both sides belong to
                            ' the selected organisation.
                            queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                            ' Workstation counts always leave out the two special workstations.
                            ' The exit-room exclusion below depends on the user's answer.
                            queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"
                            queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                            If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then

                                ' Only workstations in the GUID_ROOM_USCITA room are removed by
                                ' this condition. With standard null comparison, workstations with
                                ' a NULL SIDRoom also fail the <> test.
                                queryFrom &= " and Postazioni.SIDRoom <> '" + GUID_ROOM_USCITA.ToString + "'"

                            End If

                        End If

                        ' titoloGrafico is the organisation composition title in both paths. Only
                        ' the axis text depends on the counted type.
                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then
                            titoloGrafico = My.Resources.Composizione_organizzazione + " " + descrizioneOrganizzazione
                            titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Area.ToLower
                        Else
                            titoloGrafico = My.Resources.Composizione_organizzazione + " " + descrizioneOrganizzazione
                            titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Area.ToLower
                        End If

                End Select

                ' Grouping by Aree columns after the organisation filter gives one bar per area
                ' that has at least one counted row. Areas with no workstation or hardware do not
                ' appear at all.
                queryFrom &= " group by Aree.DescrizioneArea, Aree.SIDArea"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A Sito node charts one area of one organisation, grouped by site. The enclosing SIDs
            ' come from the Tag, not from the database.
            Case TipoNodoAlberoStruttura.Sito

                ' Two SIDs are read from the Tag in this branch. Both must exist on the Tag
                ' object, or the late-bound access fails before any dialog is shown.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidArea = CType(nodoSelezionato.Tag.SIDArea, Guid)
                ' LeggiDescrizioneArea receives both the organisation and area SIDs. Its result
                ' names the area in titoloGrafico.
                descrizioneArea = LeggiDescrizioneArea(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidArea)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the sites that hold rows belonging to the selected area.
                selectQuery = "Select Siti.DescrizioneSito as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Siti.SIDSito as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.POSTAZIONE

                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then

                            ' The hardware path adds a Postazioni join for two reasons: it is the
                            ' way to reach Siti, and the where below filters on Postazioni
                            ' columns.
                            queryFrom = " from Hardware"

                            queryFrom &= " inner join Postazioni"
                            queryFrom &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            queryFrom &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                            ' Siti is matched on the organisation and the workstation's SIDSito.
                            ' The area restriction comes from the workstation's SIDArea in the
                            ' where, not from any column of Siti.
                            queryFrom &= " inner join Siti"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDSito = Siti.SIDSito)"

                        Else

                            ' For workstations the same Siti join is applied directly, so the
                            ' where below reads the same columns in both paths.
                            queryFrom = " from Postazioni"

                            queryFrom &= " inner join Siti"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDSito = Siti.SIDSito)"

                        End If

                        ' The filters use the Postazioni columns, and this works for both object
                        ' types: the workstation table is joined in the hardware branch too. No
                        ' discharged, load or exit question is asked at this level, so every
                        ' workstation and all its hardware in the area is counted.
                        queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' For example, for area A of organisation O the where reads
                        ' Postazioni.SIDOrganizzazione = 'O' and Postazioni.SIDArea = 'A'. Each
                        ' site bar then counts the rows whose workstation lies in A and in that
                        ' site.
                        queryFrom &= "   and Postazioni.SIDArea = '" + sidArea.ToString + "'"

                        ' The chart title names the area. The axis text says whether hardware or
                        ' workstations are counted per site.
                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then
                            titoloGrafico = My.Resources.Composizione_area + " " + descrizioneArea
                            titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Sito.ToLower
                        Else
                            titoloGrafico = My.Resources.Composizione_area + " " + descrizioneArea
                            titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Sito.ToLower
                        End If

                End Select

                ' This gives one bar per site with at least one counted row in the selected area.
                queryFrom &= " group by Siti.DescrizioneSito, Siti.SIDSito"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A Building node charts one site, grouped by building. It is filtered by the
            ' organisation, area and site SIDs from the Tag.
            Case TipoNodoAlberoStruttura.Building

                ' Three Tag SIDs are read here. Each deeper location level needs one more SID on
                ' the Tag.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidArea = CType(nodoSelezionato.Tag.SIDArea, Guid)
                sidSito = CType(nodoSelezionato.Tag.SIDSito, Guid)
                ' LeggiDescrizioneSito needs the whole chain of enclosing SIDs, so all three must
                ' come from the Tag before the lookup runs.
                descrizioneSito = LeggiDescrizioneSito(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidArea, sidSito)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the buildings of the selected site.
                selectQuery = "Select Buildings.DescrizioneBuilding as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Buildings.SIDBuilding as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.POSTAZIONE

                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then

                            ' As at the other location levels, hardware reaches Buildings only
                            ' through its workstation's SIDBuilding.
                            queryFrom = " from Hardware"

                            queryFrom &= " inner join Postazioni"
                            queryFrom &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            queryFrom &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                            queryFrom &= " inner join Buildings"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"

                        Else

                            ' The workstation path joins Buildings directly on the workstation's
                            ' own SIDBuilding.
                            queryFrom = " from Postazioni"

                            queryFrom &= " inner join Buildings"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"

                        End If

                        ' The full chain of enclosing SIDs is filtered, not only the site SID. A
                        ' site SID is therefore only taken as valid together with its own area and
                        ' organisation.
                        queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDArea = '" + sidArea.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDSito = '" + sidSito.ToString + "'"

                        ' The chart title names the site, read earlier through
                        ' LeggiDescrizioneSito. The axis text names buildings.
                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then
                            titoloGrafico = My.Resources.Composizione_sito + " " + descrizioneSito
                            titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Building.ToLower
                        Else
                            titoloGrafico = My.Resources.Composizione_sito + " " + descrizioneSito
                            titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Building.ToLower
                        End If

                End Select

                ' Buildings of the site that hold no counted row produce no bar.
                queryFrom &= " group by Buildings.DescrizioneBuilding, Buildings.SIDBuilding"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A Piano node charts one building, grouped by floor. The filter chain grows by one
            ' SID per level, so four SIDs are used here.
            Case TipoNodoAlberoStruttura.Piano

                ' Four Tag SIDs, from organisation down to building, are read for a floor chart.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidArea = CType(nodoSelezionato.Tag.SIDArea, Guid)
                sidSito = CType(nodoSelezionato.Tag.SIDSito, Guid)
                sidBuilding = CType(nodoSelezionato.Tag.SIDBuilding, Guid)
                ' The building description becomes the chart title. The lookup needs all four
                ' SIDs.
                descrizioneBuilding = LeggiDescrizioneBuilding(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidArea, sidSito, sidBuilding)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the floors of the selected building.
                selectQuery = "Select Piani.DescrizionePiano as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Piani.SIDPiano as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.POSTAZIONE

                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then

                            ' Hardware reaches Piani through the workstation's SIDPiano, the same
                            ' two-join pattern as above.
                            queryFrom = " from Hardware"

                            queryFrom &= " inner join Postazioni"
                            queryFrom &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            queryFrom &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                            queryFrom &= " inner join Piani"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDPiano = Piani.SIDPiano)"

                        Else

                            ' Workstations join Piani on their own SIDPiano.
                            queryFrom = " from Postazioni"

                            queryFrom &= " inner join Piani"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDPiano = Piani.SIDPiano)"

                        End If

                        queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDArea = '" + sidArea.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDSito = '" + sidSito.ToString + "'"
                        ' These four equality conditions on the workstation narrow the rows to the
                        ' selected building. The Piani join then splits them by the workstation's
                        ' SIDPiano.
                        queryFrom &= "   and Postazioni.SIDBuilding = '" + sidBuilding.ToString + "'"

                        ' The title names the building, and the axis text names floors.
                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then
                            titoloGrafico = My.Resources.Composizione_building + " " + descrizioneBuilding
                            titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Piano.ToLower
                        Else
                            titoloGrafico = My.Resources.Composizione_building + " " + descrizioneBuilding
                            titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Piano.ToLower
                        End If

                End Select

                ' Floors of the building that hold no counted row produce no bar.
                queryFrom &= " group by Piani.DescrizionePiano, Piani.SIDPiano"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A Room node charts one floor, grouped by room. Five enclosing SIDs are filtered, and
            ' no discharged, load or exit exclusion is applied.
            Case TipoNodoAlberoStruttura.Room

                ' A room chart needs five Tag SIDs, from organisation down to floor.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidArea = CType(nodoSelezionato.Tag.SIDArea, Guid)
                sidSito = CType(nodoSelezionato.Tag.SIDSito, Guid)
                sidBuilding = CType(nodoSelezionato.Tag.SIDBuilding, Guid)
                sidPiano = CType(nodoSelezionato.Tag.SIDPiano, Guid)
                ' LeggiDescrizionePiano receives the whole five-SID chain. Its result names the
                ' floor in the title.
                descrizionePiano = LeggiDescrizionePiano(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidArea, sidSito, sidBuilding, sidPiano)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the rooms of the selected floor.
                selectQuery = "Select Rooms.DescrizioneRoom as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Rooms.SIDRoom as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.POSTAZIONE

                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then

                            ' Hardware reaches Rooms through the workstation's SIDRoom.
                            queryFrom = " from Hardware"

                            queryFrom &= " inner join Postazioni"
                            queryFrom &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            queryFrom &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                            queryFrom &= " inner join Rooms"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDRoom = Rooms.SIDRoom)"

                        Else

                            ' Workstations join Rooms on their own SIDRoom.
                            queryFrom = " from Postazioni"

                            queryFrom &= " inner join Rooms"
                            queryFrom &= "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                            queryFrom &= "   and Postazioni.SIDRoom = Rooms.SIDRoom)"

                        End If

                        queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDArea = '" + sidArea.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDSito = '" + sidSito.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDBuilding = '" + sidBuilding.ToString + "'"
                        ' These five conditions pin the selected floor, and each bar is one room
                        ' of that floor.
                        queryFrom &= "   and Postazioni.SIDPiano = '" + sidPiano.ToString + "'"

                        ' The title names the floor, and the axis text names rooms.
                        If tipoOggettoScelto = TipoOggettoComposizione.OGGETTO_HARDWARE Then
                            titoloGrafico = My.Resources.Composizione_piano + " " + descrizionePiano
                            titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Room.ToLower
                        Else
                            titoloGrafico = My.Resources.Composizione_piano + " " + descrizionePiano
                            titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Room.ToLower
                        End If

                End Select

                ' Rooms of the floor with no counted row produce no bar.
                queryFrom &= " group by Rooms.DescrizioneRoom, Rooms.SIDRoom"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A Postazione node always counts hardware, grouped by workstation within one room. No
            ' dialog is shown, so tipoOggettoScelto stays NESSUNO and the method does not exit.
            Case TipoNodoAlberoStruttura.Postazione

                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidArea = CType(nodoSelezionato.Tag.SIDArea, Guid)
                sidSito = CType(nodoSelezionato.Tag.SIDSito, Guid)
                sidBuilding = CType(nodoSelezionato.Tag.SIDBuilding, Guid)
                sidPiano = CType(nodoSelezionato.Tag.SIDPiano, Guid)
                ' The Postazione branch reads all six location SIDs, because the filter goes down
                ' to the room.
                sidRoom = CType(nodoSelezionato.Tag.SIDRoom, Guid)
                ' LeggiDescrizioneRoom receives all six SIDs, and its result names the room in the
                ' title.
                descrizioneRoom = LeggiDescrizioneRoom(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidArea, sidSito, sidBuilding, sidPiano, sidRoom)

                ' Here the grouping entity is the workstation itself. Each bar is one workstation,
                ' and its height is the number of hardware rows attached to it.
                selectQuery = "Select Postazioni.DescrizionePostazione as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Postazioni.SIDPostazione as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' This branch always counts hardware. Workstations with no hardware produce no
                ' row, because the inner join needs at least one hardware row per workstation.
                queryFrom = " from Hardware"

                queryFrom &= " inner join Postazioni"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                queryFrom &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                ' All six location SIDs are matched, so only workstations of the selected room
                ' contribute. No discharged exclusion is applied at this level.
                queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                queryFrom &= "   and Postazioni.SIDArea = '" + sidArea.ToString + "'"
                queryFrom &= "   and Postazioni.SIDSito = '" + sidSito.ToString + "'"
                queryFrom &= "   and Postazioni.SIDBuilding = '" + sidBuilding.ToString + "'"
                queryFrom &= "   and Postazioni.SIDPiano = '" + sidPiano.ToString + "'"
                queryFrom &= "   and Postazioni.SIDRoom = '" + sidRoom.ToString + "'"

                ' The title names the room, and the axis text says that hardware is counted per
                ' workstation.
                titoloGrafico = My.Resources.Composizione_room + " " + descrizioneRoom
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Postazione.ToLower

                ' Grouping by both workstation columns keeps workstations with identical
                ' descriptions apart as separate bars.
                queryFrom &= " group by Postazioni.DescrizionePostazione, Postazioni.SIDPostazione"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A CentroCosto node charts one organisation, grouped by first-level cost centre. It
            ' offers all three object types.
            Case TipoNodoAlberoStruttura.CentroCosto

                ' Cost-centre charts offer all three object types, because services, workstations
                ' and hardware each carry their own cost-centre columns.
                Dim formSceltaTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The organisation description is read before the chooser is shown. It is used
                ' only in the title.
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the organisation's first-level cost centres.
                selectQuery = "Select CentriCosto.DescrizioneCentroCosto as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " CentriCosto.SIDCentroCosto as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto
                    Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE

                        ' Services are grouped by their own first-level cost centre. The
                        ' organisation filter below is on the services table.
                        queryFrom = " from SEGruppiDiServiziServiziEnterprise"

                        queryFrom &= " inner join CentriCosto"
                        queryFrom &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                        ' Enterprise services are tied to the cost centre through their own
                        ' SIDCentroCosto column, together with the organisation.
                        queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = CentriCosto.SIDCentroCosto)"

                        queryFrom &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                        titoloGrafico = My.Resources.Composizione_centri_di_costo + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                        titoloAsse = My.Resources.Servizi_enterprise_raggruppati_per + " " + My.Resources.Centro_di_costo_di_primo_livello.ToLower

                    Case TipoOggettoComposizione.POSTAZIONE

                        ' Workstations use their own SIDCentroCosto, whatever their location.
                        queryFrom = " from Postazioni"

                        queryFrom &= " inner join CentriCosto"
                        queryFrom &= "   on (Postazioni.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                        queryFrom &= "   and Postazioni.SIDCentroCosto = CentriCosto.SIDCentroCosto)"

                        queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' As at the location levels, workstation counts always exclude the two
                        ' special workstations. Hardware counts in this branch exclude only the
                        ' discharged one, and only on No.
                        queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then

                            ' Answering No removes workstations in the exit room from all
                            ' cost-centre bars. Answering Yes keeps them.
                            queryFrom &= " and Postazioni.SIDRoom <> '" + GUID_ROOM_USCITA.ToString + "'"

                        End If

                        titoloGrafico = My.Resources.Composizione_centri_di_costo + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                        titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Centro_di_costo_di_primo_livello.ToLower

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        ' Hardware is grouped by its own cost-centre column, so its bar can differ
                        ' from its workstation's bar.
                        queryFrom = " from Hardware"

                        queryFrom &= " inner join CentriCosto"
                        queryFrom &= "   on (Hardware.SIDOrganizzazione = CentriCosto.SIDOrganizzazione"
                        ' Hardware carries its own cost-centre SID, so it is grouped by that
                        ' column and not by its workstation's.
                        queryFrom &= "   and Hardware.SIDCentroCosto = CentriCosto.SIDCentroCosto)"

                        ' The organisation filter is on the hardware column. The join keeps it
                        ' equal to the cost centre's organisation.
                        queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                        ' The title puts the organisation in parentheses after the cost-centre
                        ' composition text. It reads: the resource text, " (", the lower-cased
                        ' Organizzazione resource, a space, the description and ")".
                        titoloGrafico = My.Resources.Composizione_centri_di_costo + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Centro_di_costo_di_primo_livello.ToLower

                End Select

                ' This gives one bar per first-level centre of the organisation with at least one
                ' counted row.
                queryFrom &= " group by CentriCosto.DescrizioneCentroCosto, CentriCosto.SIDCentroCosto"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A CentroSubCosto node charts one first-level centre, grouped by second-level centre.
            ' The first-level SID from the Tag limits the rows, in addition to the organisation
            ' SID.
            Case TipoNodoAlberoStruttura.CentroSubCosto

                Dim formSceltaTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The first-level centre SID comes from the Tag together with the organisation
                ' SID. Both are needed for the description lookup and the filters.
                sidCentroCosto = CType(nodoSelezionato.Tag.SIDCentroCosto, Guid)
                ' LeggiDescrizioneCentroCosto receives the organisation and first-level SIDs, and
                ' its result names the first-level centre in the title.
                descrizioneCentroCosto = LeggiDescrizioneCentroCosto(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidCentroCosto)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the second-level centres under the selected first-level centre.
                selectQuery = "Select CentriSubCosto.DescrizioneCentroSubCosto as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " CentriSubCosto.SIDCentroSubCosto as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto
                    Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE

                        ' The services table is joined on its own SIDCentroSubCosto to pick the
                        ' bar.
                        queryFrom = " from SEGruppiDiServiziServiziEnterprise"

                        queryFrom &= " inner join CentriSubCosto"
                        queryFrom &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                        queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"

                        queryFrom &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' The parent filter is on SIDCentroCosto while the grouping join is on
                        ' SIDCentroSubCosto. A row's second-level centre is only counted when its
                        ' first-level column matches the selected node.
                        queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = '" + sidCentroCosto.ToString + "'"

                        titoloGrafico = My.Resources.Composizione_centro_di_costo_di_primo_livello + " " + descrizioneCentroCosto
                        titoloAsse = My.Resources.Servizi_enterprise_raggruppati_per + " " + My.Resources.Centro_di_costo_di_secondo_livello.ToLower

                    Case TipoOggettoComposizione.POSTAZIONE

                        queryFrom = " from Postazioni"

                        queryFrom &= " inner join CentriSubCosto"
                        queryFrom &= "   on (Postazioni.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                        queryFrom &= "   and Postazioni.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"

                        queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' Workstations are kept only when their first-level centre is the selected
                        ' one. Their second-level centre then picks the bar.
                        queryFrom &= "   and Postazioni.SIDCentroCosto = '" + sidCentroCosto.ToString + "'"

                        queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"
                        ' The two special workstations are excluded here just as at the first
                        ' level. The exit-room question follows.
                        queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then

                            queryFrom &= " and Postazioni.SIDRoom <> '" + GUID_ROOM_USCITA.ToString + "'"

                        End If

                        titoloGrafico = My.Resources.Composizione_centro_di_costo_di_primo_livello + " " + descrizioneCentroCosto
                        titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Centro_di_costo_di_secondo_livello.ToLower

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        queryFrom = " from Hardware"

                        queryFrom &= " inner join CentriSubCosto"
                        queryFrom &= "   on (Hardware.SIDOrganizzazione = CentriSubCosto.SIDOrganizzazione"
                        queryFrom &= "   and Hardware.SIDCentroSubCosto = CentriSubCosto.SIDCentroSubCosto)"

                        queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' Hardware is filtered by its own SIDCentroCosto and grouped by its own
                        ' SIDCentroSubCosto, not by its workstation's columns.
                        queryFrom &= "   and Hardware.SIDCentroCosto = '" + sidCentroCosto.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                        titoloGrafico = My.Resources.Composizione_centro_di_costo_di_primo_livello + " " + descrizioneCentroCosto
                        ' The title names the first-level centre, and the axis text names
                        ' second-level centres.
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Centro_di_costo_di_secondo_livello.ToLower

                End Select

                ' Second-level centres with no counted row under the selected first-level centre
                ' produce no bar.
                queryFrom &= " group by CentriSubCosto.DescrizioneCentroSubCosto, CentriSubCosto.SIDCentroSubCosto"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A CentroSubSubCosto node charts one second-level centre, grouped by third-level
            ' centre. It is filtered by the organisation, first-level and second-level SIDs.
            Case TipoNodoAlberoStruttura.CentroSubSubCosto

                Dim formSceltaTipoOggetto As New FormSceltaFraTreTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' Three Tag SIDs, organisation plus two cost-centre levels, scope a third-level
                ' chart.
                sidCentroCosto = CType(nodoSelezionato.Tag.SIDCentroCosto, Guid)
                sidCentroSubCosto = CType(nodoSelezionato.Tag.SIDCentroSubCosto, Guid)
                ' LeggiDescrizioneCentroSubCosto needs the whole three-SID chain, and its result
                ' names the second-level centre in the title.
                descrizioneCentroSubCosto = LeggiDescrizioneCentroSubCosto(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidCentroCosto, sidCentroSubCosto)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.SERVIZIO_ENTERPRISE, TipoOggettoComposizione.POSTAZIONE, TipoOggettoComposizione.OGGETTO_HARDWARE, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the third-level centres under the selected second-level centre.
                selectQuery = "Select CentriSubSubCosto.DescrizioneCentroSubSubCosto as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " CentriSubSubCosto.SIDCentroSubSubCosto as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto
                    Case TipoOggettoComposizione.SERVIZIO_ENTERPRISE

                        queryFrom = " from SEGruppiDiServiziServiziEnterprise"

                        queryFrom &= " inner join CentriSubSubCosto"
                        queryFrom &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                        queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"

                        queryFrom &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' The first-level condition comes before the second-level one. Both are
                        ' and-ed, so their order does not change the rows.
                        queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroCosto = '" + sidCentroCosto.ToString + "'"
                        ' All three enclosing cost-centre levels are pinned, so a third-level
                        ' centre is only counted under the exact chain selected in the tree.
                        queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDCentroSubCosto = '" + sidCentroSubCosto.ToString + "'"

                        titoloGrafico = My.Resources.Composizione_centro_di_costo_di_secondo_livello + " " + descrizioneCentroSubCosto
                        titoloAsse = My.Resources.Servizi_enterprise_raggruppati_per + " " + My.Resources.Centro_di_costo_di_terzo_livello.ToLower

                    Case TipoOggettoComposizione.POSTAZIONE

                        queryFrom = " from Postazioni"

                        queryFrom &= " inner join CentriSubSubCosto"
                        queryFrom &= "   on (Postazioni.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                        queryFrom &= "   and Postazioni.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"

                        queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDCentroCosto = '" + sidCentroCosto.ToString + "'"
                        ' For example, for the chain C1/C2, workstations must have SIDCentroCosto
                        ' = C1 and SIDCentroSubCosto = C2. Their SIDCentroSubSubCosto then picks
                        ' the bar.
                        queryFrom &= "   and Postazioni.SIDCentroSubCosto = '" + sidCentroSubCosto.ToString + "'"

                        queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"
                        queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_le_persone_uscite_dall_organizzazione_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then

                            queryFrom &= " and Postazioni.SIDRoom <> '" + GUID_ROOM_USCITA.ToString + "'"

                        End If

                        titoloGrafico = My.Resources.Composizione_centro_di_costo_di_secondo_livello + " " + descrizioneCentroSubCosto
                        titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Centro_di_costo_di_terzo_livello.ToLower

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        queryFrom = " from Hardware"

                        queryFrom &= " inner join CentriSubSubCosto"
                        queryFrom &= "   on (Hardware.SIDOrganizzazione = CentriSubSubCosto.SIDOrganizzazione"
                        queryFrom &= "   and Hardware.SIDCentroSubSubCosto = CentriSubSubCosto.SIDCentroSubSubCosto)"

                        queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        queryFrom &= "   and Hardware.SIDCentroCosto = '" + sidCentroCosto.ToString + "'"
                        ' The hardware path pins the same three levels through the hardware's own
                        ' columns.
                        queryFrom &= "   and Hardware.SIDCentroSubCosto = '" + sidCentroSubCosto.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                        titoloGrafico = My.Resources.Composizione_centro_di_costo_di_secondo_livello + " " + descrizioneCentroSubCosto
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Centro_di_costo_di_terzo_livello.ToLower

                End Select

                ' Third-level centres with no counted row produce no bar.
                queryFrom &= " group by CentriSubSubCosto.DescrizioneCentroSubSubCosto, CentriSubSubCosto.SIDCentroSubSubCosto"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A Fornitori node counts hardware only, grouped by purchase supplier. There is no
            ' chooser, no date range and no discharged question.
            Case TipoNodoAlberoStruttura.Fornitori

                ' There is no chooser here, so tipoOggettoScelto stays NESSUNO and the method
                ' carries on. The configuration object is not used.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                selectQuery = "Select Fornitori.DescrizioneFornitore as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Fornitori.SIDFornitore as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' Only hardware is counted per supplier, through the hardware's own SIDFornitore.
                queryFrom = " from Hardware"

                queryFrom &= " inner join Fornitori"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                ' Hardware with no supplier, or with a supplier SID that has no row in Fornitori,
                ' does not appear in either query.
                queryFrom &= "   and Hardware.SIDFornitore = Fornitori.SIDFornitore)"

                ' No discharged question is asked, so hardware at the GUID_POSTAZIONE_SCARICO_250
                ' workstation is counted like any other.
                queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                ' This gives one bar per supplier with at least one matching hardware row in the
                ' organisation.
                queryFrom &= " group by Fornitori.DescrizioneFornitore, Fornitori.SIDFornitore"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

                ' The organisation description is read from the Tag's SID and used only for the
                ' chart title.
                titoloGrafico = My.Resources.Composizione_fornitori + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Fornitore_di_acquisto.ToLower

            ' A ContrattiHardware node charts contracts, grouped by contract. It counts either
            ' hardware or support tickets from StoricoChiamate.
            Case TipoNodoAlberoStruttura.ContrattiHardware

                ' Contract charts offer hardware or support tickets instead of workstations.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' The chooser receives OGGETTO_HARDWARE and TICKET_SUPPORTO. The inner Select
                ' below handles exactly those two values.
                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the organisation's contracts.
                selectQuery = "Select Contratti.DescrizioneContratto as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " Contratti.SIDContratto as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        ' Hardware is joined to Contratti on its own SIDContratto. Hardware with
                        ' no contract, or with one unknown to Contratti, does not appear.
                        queryFrom = " from Hardware"

                        queryFrom &= " inner join Contratti"
                        queryFrom &= "   on (Hardware.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                        queryFrom &= "   and Hardware.SIDContratto = Contratti.SIDContratto)"

                        titoloGrafico = My.Resources.Composizione_contratti + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Contratto.ToLower

                        ' In this branch the title is set before the where is appended. The order
                        ' does not matter, because titles and query text are independent strings.
                        queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            ' Answering No drops hardware at the discharged workstation from every
                            ' contract bar.
                            queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                    Case TipoOggettoComposizione.TICKET_SUPPORTO

                        ' One FormInserimentoData instance serves both the start and the end
                        ' prompt.
                        Using formInserimentoData As New FormInserimentoData
                        ' The code reads dataInizio afterwards as the chosen date, so it depends
                        ' on ShowDialogConDati writing back through this argument. Because the
                        ' variable starts at DATA_DUMMY, an untouched value means no lower bound.
                        Dim dataInizio As Date = DATA_DUMMY
                        ' A False return from the dialog ends the whole command, even after a
                        ' branch was chosen. A date left at DATA_DUMMY adds no bound.
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then Exit Sub

                        ' These locals live only inside the Using block, so each ticket branch
                        ' declares its own set.
                        Dim anno As String
                        Dim mese As String
                        Dim giorno As String
                        Dim queryDataApertura As String

                        ' DATA_DUMMY marks "no date". A start date still equal to it adds no lower
                        ' bound. queryDataApertura is declared without a value and is Nothing
                        ' here, and VB's &= treats Nothing as an empty string, so the first append
                        ' yields just the fragment.
                        If dataInizio <> DATA_DUMMY Then
                            anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                            ' Padding keeps the literal at fixed width whatever the value. Year
                            ' 987 gives "0000987", whose right four characters are "0987". Month 3
                            ' gives "003", whose right two are "03". Day 15 gives "0015", whose
                            ' right two are "15". DateTime years run from 1 to 9999, so four
                            ' digits always suffice. The ODBC { d 'yyyy-mm-dd' } escape is read
                            ' the same way whatever the server's language or date-format settings,
                            ' unlike the display format used in the titles.
                            queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                        End If

                        ' Cancelling the end-date prompt also ends the method, discarding the
                        ' start date already entered.
                        Dim dataFine As Date = DATA_DUMMY
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then Exit Sub

                        If dataFine <> DATA_DUMMY Then
                            ' anno, mese and giorno are reused for the end date. This works only
                            ' because the start fragment was already appended to
                            ' queryDataApertura; if that append were moved below, both bounds
                            ' would use the end date.
                            anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                            ' The literal has no time part, so the bound is midnight at the
                            ' start of the day after the chosen one, and tickets opened at any
                            ' time of the end day fall inside the range. The
                            ' start and end dates are not checked against each other, and an
                            ' inverted range matches no ticket and gives an empty chart.
                            queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                        End If

                        ' Ticket counts come from StoricoChiamate, filtered by organisation and
                        ' optionally by the opening date. No discharged or exit question applies
                        ' to tickets.
                        queryFrom = " from StoricoChiamate"

                        ' Tickets join Contratti on their own SIDContratto. Tickets without a
                        ' contract, or with one unknown to Contratti, produce no row.
                        queryFrom &= " inner join Contratti"
                        queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                        queryFrom &= "   and StoricoChiamate.SIDContratto = Contratti.SIDContratto)"

                        ' This where opens the clause that the date fragments extend with " and".
                        queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' Each date fragment begins with " and", so it must come after the where
                        ' on SIDOrganizzazione. If neither date was given, queryDataApertura is
                        ' still Nothing, and appending it leaves queryFrom unchanged. DataApertura
                        ' is unqualified, so it must stay unambiguous among the joined tables.
                        queryFrom &= queryDataApertura

                        ' The title names the organisation. The date range, if any, is added to
                        ' the axis text below.
                        titoloGrafico = My.Resources.Composizione_contratti + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                        titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Contratto.ToLower

                        ' There are three title shapes. With both dates the title reads ". Inizio:
                        ' <start> fine: <end>", with the end label lower-cased because it follows
                        ' the start. With only an end date the label keeps its capital as the
                        ' first item: ". Fine: <end>". With no dates nothing is added. The dates
                        ' use FormatoDataOraBreve_internal, not the SQL literal format.
                        If dataInizio <> DATA_DUMMY Then
                            titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        End If
                        End Using

                End Select

                ' Grouping is by contract. With a date range, a contract whose tickets all fall
                ' outside it gets no bar.
                queryFrom &= " group by Contratti.DescrizioneContratto, Contratti.SIDContratto"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A ContrattoHardware node charts one contract. Rows are grouped by priority type, not
            ' by contract, and filtered to that contract through the rows' own SIDContratto.
            Case TipoNodoAlberoStruttura.ContrattoHardware

                ' A single-contract chart also uses the two-way chooser with hardware and tickets.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidContratto = CType(nodoSelezionato.Tag.SIDContratto, Guid)
                ' LeggiDescrizioneContratto250 receives the organisation and contract SIDs. Its
                ' result names the contract in the title.
                descrizioneContratto = LeggiDescrizioneContratto250(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidContratto)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are priority types, and the counted rows are those of the selected
                ' contract.
                selectQuery = "Select ContrattiTipiPriorità.DescrizionePriorità as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " ContrattiTipiPriorità.SIDPriorità as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        ' Hardware is grouped by its own SIDPriorità.
                        queryFrom = " from Hardware"

                        queryFrom &= " inner join ContrattiTipiPriorità"
                        queryFrom &= "   on (Hardware.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                        ' The priority join pairs only organisation and priority SID. The
                        ' restriction to the selected contract comes from the
                        ' Hardware.SIDContratto filter below.
                        queryFrom &= "   and Hardware.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"

                        titoloGrafico = My.Resources.Composizione_contratto + " " + descrizioneContratto
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Tipo_di_priorità.ToLower

                        ' For example, for contract K of organisation O, the where reads
                        ' Hardware.SIDOrganizzazione = 'O' and Hardware.SIDContratto = 'K'. Each
                        ' priority bar counts K's hardware with that priority.
                        queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        queryFrom &= "   and Hardware.SIDContratto = '" + sidContratto.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            ' Answering No removes the discharged workstation's hardware from
                            ' every priority bar of the contract.
                            queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                    Case TipoOggettoComposizione.TICKET_SUPPORTO

                        ' Using disposes the date form on every exit from the block, including the
                        ' Exit Sub taken when a date prompt is cancelled.
                        Using formInserimentoData As New FormInserimentoData
                        Dim dataInizio As Date = DATA_DUMMY
                        ' Cancelling the start-date prompt ends the method before any query text
                        ' is written for this branch.
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then Exit Sub

                        Dim anno As String
                        Dim mese As String
                        Dim giorno As String
                        Dim queryDataApertura As String

                        ' The start bound is built exactly as in the contract-list branch, from
                        ' the zero-padded year, month and day.
                        If dataInizio <> DATA_DUMMY Then
                            anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                            queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                        End If

                        Dim dataFine As Date = DATA_DUMMY
                        ' The end prompt reuses the same form instance that the start prompt used.
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then Exit Sub

                        If dataFine <> DATA_DUMMY Then
                            anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                            ' The end bound is exclusive at midnight after the chosen day, as in
                            ' the other ticket branches.
                            queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                        End If

                        ' Tickets are grouped by their own SIDPriorità through
                        ' ContrattiTipiPriorità.
                        queryFrom = " from StoricoChiamate"

                        queryFrom &= " inner join ContrattiTipiPriorità"
                        queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiPriorità.SIDOrganizzazione"
                        queryFrom &= "   and StoricoChiamate.SIDPriorità = ContrattiTipiPriorità.SIDPriorità)"

                        queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' Tickets are restricted to the contract through
                        ' StoricoChiamate.SIDContratto. This fragment comes before
                        ' queryDataApertura, and all parts are joined with and.
                        queryFrom &= "   and StoricoChiamate.SIDContratto = '" + sidContratto.ToString + "'"
                        ' An empty or Nothing queryDataApertura leaves the contract filter as the
                        ' last condition.
                        queryFrom &= queryDataApertura

                        ' The title names the contract, and the axis text names priority types
                        ' plus any date range.
                        titoloGrafico = My.Resources.Composizione_contratto + " " + descrizioneContratto
                        titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_priorità.ToLower

                        If dataInizio <> DATA_DUMMY Then
                            titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        End If
                        End Using

                End Select

                ' Priority types with no counted row for the contract produce no bar.
                queryFrom &= " group by ContrattiTipiPriorità.DescrizionePriorità, ContrattiTipiPriorità.SIDPriorità"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A ContrattoHardwarePerCopertura node charts one contract, grouped by coverage type.
            ' Its structure matches the priority branch, with the coverage tables in place of the
            ' priority ones.
            Case TipoNodoAlberoStruttura.ContrattoHardwarePerCopertura

                ' The coverage chart reads the same two Tag SIDs as the priority chart.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidContratto = CType(nodoSelezionato.Tag.SIDContratto, Guid)
                ' The contract description is read before the chooser, so the lookup runs even if
                ' the user then cancels.
                descrizioneContratto = LeggiDescrizioneContratto250(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidContratto)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are coverage types, and the counted rows are those of the selected
                ' contract.
                selectQuery = "Select ContrattiTipiCopertura.DescrizioneCopertura as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " ContrattiTipiCopertura.SIDCopertura as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        ' Hardware is grouped by its own SIDCopertura.
                        queryFrom = " from Hardware"

                        queryFrom &= " inner join ContrattiTipiCopertura"
                        queryFrom &= "   on (Hardware.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                        ' Hardware with no coverage SID, or one missing from
                        ' ContrattiTipiCopertura, is dropped by the inner join. Bar totals can
                        ' then be lower than the contract's hardware count.
                        queryFrom &= "   and Hardware.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"

                        titoloGrafico = My.Resources.Composizione_contratto + " " + descrizioneContratto
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Tipo_di_copertura.ToLower

                        queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' The contract filter uses the hardware's own SIDContratto.
                        queryFrom &= "   and Hardware.SIDContratto = '" + sidContratto.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                    Case TipoOggettoComposizione.TICKET_SUPPORTO

                        ' As in the priority branch, the date form is disposed on every exit,
                        ' including a cancelled prompt.
                        Using formInserimentoData As New FormInserimentoData
                        Dim dataInizio As Date = DATA_DUMMY
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then Exit Sub

                        Dim anno As String
                        Dim mese As String
                        Dim giorno As String
                        Dim queryDataApertura As String

                        If dataInizio <> DATA_DUMMY Then
                            anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                            queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                        End If

                        Dim dataFine As Date = DATA_DUMMY
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then Exit Sub

                        If dataFine <> DATA_DUMMY Then
                            anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                            ' With no end date, no upper bound is added and every ticket from the
                            ' start date onward counts.
                            queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                        End If

                        ' Tickets are grouped by their own SIDCopertura through
                        ' ContrattiTipiCopertura.
                        queryFrom = " from StoricoChiamate"

                        queryFrom &= " inner join ContrattiTipiCopertura"
                        queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                        queryFrom &= "   and StoricoChiamate.SIDCopertura = ContrattiTipiCopertura.SIDCopertura)"

                        queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' Ticket rows must match both the contract and, through the join, a
                        ' coverage type of the same organisation.
                        queryFrom &= "   and StoricoChiamate.SIDContratto = '" + sidContratto.ToString + "'"
                        ' The date fragments follow the contract condition and extend the same
                        ' where clause.
                        queryFrom &= queryDataApertura

                        titoloGrafico = My.Resources.Composizione_contratto + " " + descrizioneContratto
                        titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_copertura.ToLower

                        If dataInizio <> DATA_DUMMY Then
                            titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        End If
                        End Using

                End Select

                ' Coverage types with no counted row for the contract produce no bar.
                queryFrom &= " group by ContrattiTipiCopertura.DescrizioneCopertura, ContrattiTipiCopertura.SIDCopertura"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A GruppoSupporto node charts one organisation, grouped by support group. It counts
            ' either hardware or tickets.
            Case TipoNodoAlberoStruttura.GruppoSupporto

                ' A support-group chart scopes one organisation and offers hardware or tickets.
                Dim formSceltaTipoOggetto As New FormSceltaFraDueTipiDiOggettoPerGraficoComposizione
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                ' The organisation description is read before the chooser. It is used only in the
                ' title.
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                tipoOggettoScelto = formSceltaTipoOggetto.ShowDialogConDati(configurazioneLanlerixSelezionato, TipoOggettoComposizione.OGGETTO_HARDWARE, TipoOggettoComposizione.TICKET_SUPPORTO, My.Resources.Mostra_composizione_per)
                formSceltaTipoOggetto.Dispose()
                If tipoOggettoScelto = TipoOggettoComposizione.NESSUNO Then Exit Sub

                ' Bars are the organisation's support groups.
                selectQuery = "Select GruppiSupporto.DescrizioneGruppoSupporto as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " GruppiSupporto.SIDGruppoSupporto as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Select Case tipoOggettoScelto

                    Case TipoOggettoComposizione.OGGETTO_HARDWARE

                        ' Hardware rows come only from the selected organisation, through the
                        ' where below.
                        queryFrom = " from Hardware"

                        queryFrom &= " inner join GruppiSupporto"
                        queryFrom &= "   on (Hardware.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                        ' Hardware is grouped by its own SIDGruppoSupporto. Hardware without a
                        ' support group is not counted.
                        queryFrom &= "   and Hardware.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"

                        titoloGrafico = My.Resources.Composizione_gruppi_di_supporto + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                        titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Gruppo_di_supporto.ToLower

                        queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                        If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                            ' Answering No drops the discharged workstation's hardware from every
                            ' support-group bar.
                            queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                    Case TipoOggettoComposizione.TICKET_SUPPORTO

                        ' The date form is created and disposed inside this Case only, so the
                        ' hardware path never shows it.
                        Using formInserimentoData As New FormInserimentoData
                        Dim dataInizio As Date = DATA_DUMMY
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then Exit Sub

                        Dim anno As String
                        Dim mese As String
                        Dim giorno As String
                        Dim queryDataApertura As String

                        If dataInizio <> DATA_DUMMY Then
                            anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                            queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                        End If

                        Dim dataFine As Date = DATA_DUMMY
                        If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then Exit Sub

                        If dataFine <> DATA_DUMMY Then
                            anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                            mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                            giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                            queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                        End If

                        ' Ticket rows are read from StoricoChiamate for the whole organisation.
                        queryFrom = " from StoricoChiamate"

                        queryFrom &= " inner join GruppiSupporto"
                        queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                        ' Tickets are grouped by the support group stored on the ticket row, which
                        ' need not match the group on the hardware.
                        queryFrom &= "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"

                        queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                        ' Only the organisation and the optional dates restrict the tickets here.
                        ' No contract filter applies.
                        queryFrom &= queryDataApertura

                        titoloGrafico = My.Resources.Composizione_gruppi_di_supporto + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                        ' The axis text names support groups and gets the date range appended
                        ' below.
                        titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Gruppo_di_supporto.ToLower

                        If dataInizio <> DATA_DUMMY Then
                            titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        Else
                            If dataFine <> DATA_DUMMY Then
                                titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                            End If
                        End If
                        End Using

                End Select

                ' Support groups with no counted row produce no bar.
                queryFrom &= " group by GruppiSupporto.DescrizioneGruppoSupporto, GruppiSupporto.SIDGruppoSupporto"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A TipiHardware node counts hardware only, grouped by hardware type, with no chooser.
            ' The discharged question is still asked.
            Case TipoNodoAlberoStruttura.TipiHardware
                ' The hardware type chart has no chooser, so the dialog configuration is not used.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                selectQuery = "Select TipiHardware.DescrizioneTipoHardware as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiHardware.SIDTipoHardware as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' Hardware is grouped by its own SIDTipoHardware.
                queryFrom = " from Hardware"

                queryFrom &= " inner join TipiHardware"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                queryFrom &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware)"

                ' The title names the organisation in parentheses after the hardware-type
                ' composition text.
                titoloGrafico = My.Resources.Composizione_tipi_hardware + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Tipo_di_oggetto_hardware.ToLower

                queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    ' Answering No drops hardware at the GUID_POSTAZIONE_SCARICO_250 workstation.
                    ' The " and" follows the organisation where above.
                    queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If

                ' This gives one bar per hardware type of the organisation. Hardware whose type
                ' SID has no TipiHardware row of the same organisation is in no bar.
                queryFrom &= " group by TipiHardware.DescrizioneTipoHardware, TipiHardware.SIDTipoHardware"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A ProduttoriHardware node charts one hardware type, grouped by manufacturer. It is
            ' filtered by the organisation and type SIDs from the Tag.
            Case TipoNodoAlberoStruttura.ProduttoriHardware
                ' The type SID comes from the Tag together with the organisation SID.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidTipoHardware = CType(nodoSelezionato.Tag.SIDTipoHardware, Guid)
                ' LeggiDescrizioneTipoHardware is reached through ModuliComuni_internal. Its
                ' result names the type in the title.
                descrizioneTipoHardware = ModuliComuni_internal.LeggiDescrizioneTipoHardware(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidTipoHardware)

                ' Bars are manufacturers within the selected hardware type.
                selectQuery = "Select ProduttoriHardware.DescrizioneProduttore as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " ProduttoriHardware.SIDProduttoreHardware as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' Hardware is joined to ProduttoriHardware on its own SIDProduttoreHardware.
                queryFrom = " from Hardware"

                queryFrom &= " inner join ProduttoriHardware"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                queryFrom &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware)"

                ' The title names the hardware type, not the organisation.
                titoloGrafico = My.Resources.Composizione_tipo_hardware + " " + descrizioneTipoHardware
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Produttore_hardware.ToLower

                queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                ' Manufacturers are grouped through Hardware.SIDProduttoreHardware. Only hardware
                ' of the selected type is counted.
                queryFrom &= "   and Hardware.SIDTipoHardware = '" + sidTipoHardware.ToString + "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If

                ' Manufacturers with no hardware of the selected type produce no bar.
                queryFrom &= " group by ProduttoriHardware.DescrizioneProduttore, ProduttoriHardware.SIDProduttoreHardware"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A ModelliHardware node charts one manufacturer within one type, grouped by model.
            ' Three Tag SIDs pin the scope.
            Case TipoNodoAlberoStruttura.ModelliHardware

                ' Three Tag SIDs pin a model chart: the organisation, the type and the
                ' manufacturer.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                sidTipoHardware = CType(nodoSelezionato.Tag.SIDTipoHardware, Guid)
                sidProduttoreHardware = CType(nodoSelezionato.Tag.SIDProduttoreHardware, Guid)
                ' LeggiDescrizioneProduttoreHardware receives all three SIDs. Its result names the
                ' manufacturer in the title.
                descrizioneProduttoreHardware = ModuliComuni_internal.LeggiDescrizioneProduttoreHardware(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione, sidTipoHardware, sidProduttoreHardware)

                ' Bars are the models of the selected manufacturer within the selected type.
                selectQuery = "Select ModelliHardware.DescrizioneModello as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " ModelliHardware.SIDModelloHardware as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' Hardware is joined to ModelliHardware on its own SIDModelloHardware.
                queryFrom = " from Hardware"

                queryFrom &= " inner join ModelliHardware"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                queryFrom &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"

                ' The title names the manufacturer, and the axis text names hardware models.
                titoloGrafico = My.Resources.Composizione_produttore_hardware + " " + descrizioneProduttoreHardware
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Modello_hardware.ToLower

                queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                queryFrom &= "   and Hardware.SIDTipoHardware = '" + sidTipoHardware.ToString + "'"
                ' The manufacturer filter is applied together with the type filter. The same
                ' manufacturer under another type is not counted.
                queryFrom &= "   and Hardware.SIDProduttoreHardware = '" + sidProduttoreHardware.ToString + "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If

                ' Models with no counted hardware produce no bar.
                queryFrom &= " group by ModelliHardware.DescrizioneModello, ModelliHardware.SIDModelloHardware"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A TipiFlag1ServizioEnterprise node counts enterprise services grouped by flag 1.
            ' There is no chooser and no exclusion prompt.
            Case TipoNodoAlberoStruttura.TipiFlag1ServizioEnterprise

                ' Enterprise-service flag charts read only the organisation SID from the Tag.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 1 values used by the organisation's services.
                selectQuery = "Select TipiFlag1ServizioEnterprise.DescrizioneFlag1ServizioEnterprise as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag1ServizioEnterprise.SIDFlag1ServizioEnterprise as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' The services table is the source of the counted rows.
                queryFrom = " from SEGruppiDiServiziServiziEnterprise"

                queryFrom &= " inner join TipiFlag1ServizioEnterprise"
                queryFrom &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiFlag1ServizioEnterprise.SIDOrganizzazione"
                ' Services whose flag 1 SID is empty or unmatched are dropped by the inner join.
                ' The bars then add up only to flagged services.
                queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDFlag1ServizioEnterprise = TipiFlag1ServizioEnterprise.SIDFlag1ServizioEnterprise)"

                ' The title names the organisation, and the axis uses the generic flag-type label.
                titoloGrafico = My.Resources.Composizione_Flag1_servizio_enterprise + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Servizi_enterprise_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                ' The organisation filter is the only where condition in this branch.
                queryFrom &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                ' This gives one bar per flag 1 value with at least one service.
                queryFrom &= " group by TipiFlag1ServizioEnterprise.DescrizioneFlag1ServizioEnterprise, TipiFlag1ServizioEnterprise.SIDFlag1ServizioEnterprise"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' This is the same as the flag 1 branch, using the flag 2 column and lookup table.
            Case TipoNodoAlberoStruttura.TipiFlag2ServizioEnterprise

                ' As in the flag 1 branch, only the organisation SID is read from the Tag.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 2 values used by the organisation's services.
                selectQuery = "Select TipiFlag2ServizioEnterprise.DescrizioneFlag2ServizioEnterprise as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag2ServizioEnterprise.SIDFlag2ServizioEnterprise as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                queryFrom = " from SEGruppiDiServiziServiziEnterprise"

                queryFrom &= " inner join TipiFlag2ServizioEnterprise"
                queryFrom &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiFlag2ServizioEnterprise.SIDOrganizzazione"
                queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDFlag2ServizioEnterprise = TipiFlag2ServizioEnterprise.SIDFlag2ServizioEnterprise)"

                titoloGrafico = My.Resources.Composizione_Flag2_servizio_enterprise + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Servizi_enterprise_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                queryFrom &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                ' This gives one bar per flag 2 value with at least one service.
                queryFrom &= " group by TipiFlag2ServizioEnterprise.DescrizioneFlag2ServizioEnterprise, TipiFlag2ServizioEnterprise.SIDFlag2ServizioEnterprise"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' This is the same as the flag 1 branch, using the flag 3 column and lookup table.
            Case TipoNodoAlberoStruttura.TipiFlag3ServizioEnterprise

                ' As in the flag 1 branch, only the organisation SID is read from the Tag.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 3 values used by the organisation's services.
                selectQuery = "Select TipiFlag3ServizioEnterprise.DescrizioneFlag3ServizioEnterprise as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag3ServizioEnterprise.SIDFlag3ServizioEnterprise as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                queryFrom = " from SEGruppiDiServiziServiziEnterprise"

                queryFrom &= " inner join TipiFlag3ServizioEnterprise"
                queryFrom &= "   on (SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = TipiFlag3ServizioEnterprise.SIDOrganizzazione"
                queryFrom &= "   and SEGruppiDiServiziServiziEnterprise.SIDFlag3ServizioEnterprise = TipiFlag3ServizioEnterprise.SIDFlag3ServizioEnterprise)"

                titoloGrafico = My.Resources.Composizione_Flag3_servizio_enterprise + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Servizi_enterprise_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                queryFrom &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                ' This gives one bar per flag 3 value with at least one service.
                queryFrom &= " group by TipiFlag3ServizioEnterprise.DescrizioneFlag3ServizioEnterprise, TipiFlag3ServizioEnterprise.SIDFlag3ServizioEnterprise"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A TipiFlag1Postazione node counts workstations grouped by flag 1. The two special
            ' workstations are always excluded, and no exit-room question is asked.
            Case TipoNodoAlberoStruttura.TipiFlag1Postazione

                ' Workstation flag charts read only the organisation SID from the Tag.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 1 values of the organisation's workstations.
                selectQuery = "Select TipiFlag1Postazione.DescrizioneFlag1Postazione as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag1Postazione.SIDFlag1Postazione as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' Workstations are joined to TipiFlag1Postazione on their own SIDFlag1Postazione.
                ' Workstations without a matching flag row do not appear.
                queryFrom = " from Postazioni"

                queryFrom &= " inner join TipiFlag1Postazione"
                queryFrom &= "   on (Postazioni.SIDOrganizzazione = TipiFlag1Postazione.SIDOrganizzazione"
                queryFrom &= "   and Postazioni.SIDFlag1Postazione = TipiFlag1Postazione.SIDFlag1Postazione)"

                titoloGrafico = My.Resources.Composizione_Flag1_postazione + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                ' The axis text uses the same flag-type label as the other flag charts, and only
                ' titoloGrafico tells the flag number.
                titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Tipo_di_flag.ToLower

                queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                ' Both special-workstation exclusions are applied without a prompt, as in every
                ' workstation count above.
                queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"

                queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                ' This gives one bar per workstation flag 1 value with at least one workstation
                ' left after the exclusions.
                queryFrom &= " group by TipiFlag1Postazione.DescrizioneFlag1Postazione, TipiFlag1Postazione.SIDFlag1Postazione"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' This is the same as the flag 1 workstation branch, using the flag 2 column and
            ' lookup table.
            Case TipoNodoAlberoStruttura.TipiFlag2Postazione

                ' As in the flag 1 workstation branch, only the organisation SID is read.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 2 values of the organisation's workstations.
                selectQuery = "Select TipiFlag2Postazione.DescrizioneFlag2Postazione as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag2Postazione.SIDFlag2Postazione as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                queryFrom = " from Postazioni"

                queryFrom &= " inner join TipiFlag2Postazione"
                queryFrom &= "   on (Postazioni.SIDOrganizzazione = TipiFlag2Postazione.SIDOrganizzazione"
                queryFrom &= "   and Postazioni.SIDFlag2Postazione = TipiFlag2Postazione.SIDFlag2Postazione)"

                titoloGrafico = My.Resources.Composizione_Flag2_postazione + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Tipo_di_flag.ToLower

                queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"

                queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                ' This gives one bar per workstation flag 2 value with at least one remaining
                ' workstation.
                queryFrom &= " group by TipiFlag2Postazione.DescrizioneFlag2Postazione, TipiFlag2Postazione.SIDFlag2Postazione"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' This is the same as the flag 1 workstation branch, using the flag 3 column and
            ' lookup table.
            Case TipoNodoAlberoStruttura.TipiFlag3Postazione

                ' As in the flag 1 workstation branch, only the organisation SID is read.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 3 values of the organisation's workstations.
                selectQuery = "Select TipiFlag3Postazione.DescrizioneFlag3Postazione as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag3Postazione.SIDFlag3Postazione as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                queryFrom = " from Postazioni"

                queryFrom &= " inner join TipiFlag3Postazione"
                queryFrom &= "   on (Postazioni.SIDOrganizzazione = TipiFlag3Postazione.SIDOrganizzazione"
                queryFrom &= "   and Postazioni.SIDFlag3Postazione = TipiFlag3Postazione.SIDFlag3Postazione)"

                titoloGrafico = My.Resources.Composizione_Flag3_postazione + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Postazioni_raggruppate_per + " " + My.Resources.Tipo_di_flag.ToLower

                queryFrom &= " where Postazioni.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_CARICO.ToString + "'"

                queryFrom &= "   and Postazioni.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"

                ' This gives one bar per workstation flag 3 value with at least one remaining
                ' workstation.
                queryFrom &= " group by TipiFlag3Postazione.DescrizioneFlag3Postazione, TipiFlag3Postazione.SIDFlag3Postazione"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A TipiFlag1Hardware node counts hardware grouped by flag 1. Discharged hardware is
            ' excluded only on No.
            Case TipoNodoAlberoStruttura.TipiFlag1Hardware

                ' Hardware flag charts read only the organisation SID from the Tag.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 1 values of the organisation's hardware.
                selectQuery = "Select TipiFlag1Hardware.DescrizioneFlag1Hardware as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag1Hardware.SIDFlag1Hardware as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' Hardware is joined to TipiFlag1Hardware on its own SIDFlag1Hardware. Hardware
                ' without a matching flag row does not appear.
                queryFrom = " from Hardware"

                queryFrom &= " inner join TipiFlag1Hardware"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = TipiFlag1Hardware.SIDOrganizzazione"
                queryFrom &= "   and Hardware.SIDFlag1Hardware = TipiFlag1Hardware.SIDFlag1Hardware)"

                titoloGrafico = My.Resources.Composizione_Flag1_hardware + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                ' The organisation where is opened here, so the discharged fragment below can
                ' begin with " and".
                queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If

                ' This gives one bar per hardware flag 1 value with at least one counted row.
                queryFrom &= " group by TipiFlag1Hardware.DescrizioneFlag1Hardware, TipiFlag1Hardware.SIDFlag1Hardware"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' This is the same as the flag 1 hardware branch, using the flag 2 column and lookup
            ' table.
            Case TipoNodoAlberoStruttura.TipiFlag2Hardware

                ' As in the flag 1 hardware branch, only the organisation SID is read.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 2 values of the organisation's hardware.
                selectQuery = "Select TipiFlag2Hardware.DescrizioneFlag2Hardware as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag2Hardware.SIDFlag2Hardware as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                queryFrom = " from Hardware"

                queryFrom &= " inner join TipiFlag2Hardware"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = TipiFlag2Hardware.SIDOrganizzazione"
                queryFrom &= "   and Hardware.SIDFlag2Hardware = TipiFlag2Hardware.SIDFlag2Hardware)"

                titoloGrafico = My.Resources.Composizione_Flag2_hardware + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If

                ' This gives one bar per hardware flag 2 value with at least one counted row.
                queryFrom &= " group by TipiFlag2Hardware.DescrizioneFlag2Hardware, TipiFlag2Hardware.SIDFlag2Hardware"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' This is the same as the flag 1 hardware branch, using the flag 3 column and lookup
            ' table.
            Case TipoNodoAlberoStruttura.TipiFlag3Hardware

                ' As in the flag 1 hardware branch, only the organisation SID is read.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the flag 3 values of the organisation's hardware.
                selectQuery = "Select TipiFlag3Hardware.DescrizioneFlag3Hardware as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag3Hardware.SIDFlag3Hardware as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                queryFrom = " from Hardware"

                queryFrom &= " inner join TipiFlag3Hardware"
                queryFrom &= "   on (Hardware.SIDOrganizzazione = TipiFlag3Hardware.SIDOrganizzazione"
                queryFrom &= "   and Hardware.SIDFlag3Hardware = TipiFlag3Hardware.SIDFlag3Hardware)"

                titoloGrafico = My.Resources.Composizione_Flag3_hardware + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Oggetti_hardware_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                queryFrom &= " where Hardware.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"

                If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Configurazione_elenco) = MsgBoxResult.No Then
                    queryFrom &= " and Hardware.SIDPostazione <> '" + GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                End If

                ' This gives one bar per hardware flag 3 value with at least one counted row.
                queryFrom &= " group by TipiFlag3Hardware.DescrizioneFlag3Hardware, TipiFlag3Hardware.SIDFlag3Hardware"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy

            ' A TipiGuasto node counts tickets grouped by fault type, with the optional date range
            ' and no chooser dialog.
            Case TipoNodoAlberoStruttura.TipiGuasto

                ' The fault-type chart reads only the organisation SID. The description is looked
                ' up before the date prompts, so that round trip happens even if a prompt is then
                ' cancelled.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the fault types recorded on the organisation's tickets.
                selectQuery = "Select TipiGuasto.DescrizioneGuasto as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiGuasto.SIDGuasto as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                ' Here the Using encloses the rest of the branch, including the group by and the
                ' final concatenations. Those strings are method-level variables, so their values
                ' outlive End Using, while the date locals do not.
                Using formInserimentoData As New FormInserimentoData
                Dim dataInizio As Date = DATA_DUMMY
                ' Cancelling either date prompt ends the method without raising the event.
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then
                    ' Exit Sub inside Using still disposes the form before the method returns.
                    Exit Sub
                End If

                Dim anno As String
                Dim mese As String
                Dim giorno As String
                Dim queryDataApertura As String

                ' The same padding and ODBC date literal are used as in the contract branch.
                ' queryDataApertura starts as Nothing and stays Nothing when no date is given.
                If dataInizio <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                    queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                End If

                Dim dataFine As Date = DATA_DUMMY
                ' Cancelling the end prompt also discards any start date already entered, because
                ' nothing has been written to queryFrom yet.
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then
                    Exit Sub
                End If

                If dataFine <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                    queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                End If

                ' Tickets are joined to TipiGuasto on their own SIDGuasto. Tickets with no fault
                ' type do not appear.
                queryFrom = " from StoricoChiamate"

                queryFrom &= " inner join TipiGuasto"
                queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = TipiGuasto.SIDOrganizzazione"
                queryFrom &= "   and StoricoChiamate.SIDGuasto = TipiGuasto.SIDGuasto)"

                queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                ' The date fragments start with " and" and rely on the organisation where just
                ' above.
                queryFrom &= queryDataApertura

                ' The title names the organisation, and the axis names fault types plus any date
                ' range.
                titoloGrafico = My.Resources.Composizione_tipi_di_guasto + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_guasto.ToLower

                If dataInizio <> DATA_DUMMY Then
                    titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                Else
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                End If

                ' Fault types with no ticket in the range produce no bar.
                queryFrom &= " group by TipiGuasto.DescrizioneGuasto, TipiGuasto.SIDGuasto"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy
                End Using

            ' A TipiSospensione node counts tickets grouped by suspension type, with the same
            ' optional date range.
            Case TipoNodoAlberoStruttura.TipiSospensione

                ' The suspension chart follows the fault-type pattern, with TipiSospensione in
                ' place of TipiGuasto.
                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the suspension types recorded on the organisation's tickets.
                selectQuery = "Select TipiSospensione.DescrizioneSospensione as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiSospensione.SIDSospensione as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"


                ' The form is created after the description lookup. A failing lookup therefore
                ' never creates it.
                Using formInserimentoData As New FormInserimentoData
                Dim dataInizio As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then
                    Exit Sub
                End If

                Dim anno As String
                Dim mese As String
                Dim giorno As String
                Dim queryDataApertura As String

                If dataInizio <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                    queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                End If

                Dim dataFine As Date = DATA_DUMMY
                ' Cancelling here ends the method, and the Using disposes the form.
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then
                    Exit Sub
                End If

                If dataFine <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                    queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                End If

                ' Tickets are joined to TipiSospensione on their own SIDSospensione.
                queryFrom = " from StoricoChiamate"

                queryFrom &= " inner join TipiSospensione"
                queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = TipiSospensione.SIDOrganizzazione"
                queryFrom &= "   and StoricoChiamate.SIDSospensione = TipiSospensione.SIDSospensione)"

                queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                ' If no date was chosen, queryDataApertura is Nothing and this append adds
                ' nothing.
                queryFrom &= queryDataApertura

                titoloGrafico = My.Resources.Composizione_tipi_di_sospensione + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_sospensione.ToLower

                If dataInizio <> DATA_DUMMY Then
                    titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                Else
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                End If

                ' Suspension types with no ticket in the range produce no bar.
                queryFrom &= " group by TipiSospensione.DescrizioneSospensione, TipiSospensione.SIDSospensione"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy
                End Using

            ' A TipiRiparazione node counts tickets grouped by repair type. The date form is
            ' created before the description is read, but is shown only afterwards.
            Case TipoNodoAlberoStruttura.TipiRiparazione

                ' The date form is created first, so the Using also covers the Tag reads and the
                ' description lookup. If any of them throws, the form is still disposed.
                Using formInserimentoData As New FormInserimentoData

                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are the repair types recorded on the organisation's tickets.
                selectQuery = "Select TipiRiparazione.DescrizioneRiparazione as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiRiparazione.SIDRiparazione as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Dim dataInizio As Date = DATA_DUMMY
                ' Cancelling the start prompt leaves after the lookup has already run, so the
                ' round trip is spent without a chart.
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then
                    Exit Sub
                End If

                Dim anno As String
                Dim mese As String
                Dim giorno As String
                Dim queryDataApertura As String

                If dataInizio <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                    queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                End If

                Dim dataFine As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then
                    Exit Sub
                End If

                If dataFine <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                    queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                End If

                ' Tickets are joined to TipiRiparazione on their own SIDRiparazione.
                queryFrom = " from StoricoChiamate"

                queryFrom &= " inner join TipiRiparazione"
                queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = TipiRiparazione.SIDOrganizzazione"
                queryFrom &= "   and StoricoChiamate.SIDRiparazione = TipiRiparazione.SIDRiparazione)"

                queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                ' With no dates, this append leaves queryFrom ending at the organisation
                ' condition.
                queryFrom &= queryDataApertura

                titoloGrafico = My.Resources.Composizione_tipi_di_riparazione + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_riparazione.ToLower

                If dataInizio <> DATA_DUMMY Then
                    titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                Else
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                End If

                ' Repair types with no ticket in the range produce no bar.
                queryFrom &= " group by TipiRiparazione.DescrizioneRiparazione, TipiRiparazione.SIDRiparazione"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy
                End Using

            ' A TipiFlag1Chiamata node counts tickets grouped by ticket flag 1, using the
            ' TipiFlag1 table, with the optional date range.
            Case TipoNodoAlberoStruttura.TipiFlag1Chiamata

                ' As in the repair branch, the date form wraps the Tag reads and lookup, so any
                ' failure there still disposes it.
                Using formInserimentoData As New FormInserimentoData

                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are ticket flag 1 values from TipiFlag1, a table separate from the
                ' workstation, hardware and service flag tables.
                selectQuery = "Select TipiFlag1.DescrizioneFlag1 as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag1.SIDFlag1 as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Dim dataInizio As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then
                    Exit Sub
                End If

                Dim anno As String
                Dim mese As String
                Dim giorno As String
                Dim queryDataApertura As String

                If dataInizio <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                    queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                End If

                Dim dataFine As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then
                    Exit Sub
                End If

                If dataFine <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                    queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                End If

                ' Tickets are joined to TipiFlag1 on StoricoChiamate.SIDFlag1.
                queryFrom = " from StoricoChiamate"

                queryFrom &= " inner join TipiFlag1"
                queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                queryFrom &= "   and StoricoChiamate.SIDFlag1 = TipiFlag1.SIDFlag1)"

                queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                queryFrom &= queryDataApertura

                ' The title names the organisation, and the axis uses the generic flag-type label
                ' plus any date range.
                titoloGrafico = My.Resources.Composizione_Flag1_ticket_di_supporto + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                If dataInizio <> DATA_DUMMY Then
                    titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                Else
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                End If

                ' Ticket flag 1 values with no ticket in the range produce no bar.
                queryFrom &= " group by TipiFlag1.DescrizioneFlag1, TipiFlag1.SIDFlag1"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy
                End Using

            ' This is the same as the ticket flag 1 branch, using TipiFlag2 and
            ' StoricoChiamate.SIDFlag2.
            Case TipoNodoAlberoStruttura.TipiFlag2Chiamata

                ' This repeats the ticket flag 1 pattern, with the form wrapping the Tag reads.
                Using formInserimentoData As New FormInserimentoData

                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are ticket flag 2 values from TipiFlag2.
                selectQuery = "Select TipiFlag2.DescrizioneFlag2 as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag2.SIDFlag2 as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Dim dataInizio As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then
                    Exit Sub
                End If

                Dim anno As String
                Dim mese As String
                Dim giorno As String
                Dim queryDataApertura As String

                If dataInizio <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                    queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                End If

                Dim dataFine As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then
                    Exit Sub
                End If

                If dataFine <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                    queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                End If

                queryFrom = " from StoricoChiamate"

                ' Tickets are joined to TipiFlag2 on StoricoChiamate.SIDFlag2.
                queryFrom &= " inner join TipiFlag2"
                queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                queryFrom &= "   and StoricoChiamate.SIDFlag2 = TipiFlag2.SIDFlag2)"

                queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                queryFrom &= queryDataApertura

                titoloGrafico = My.Resources.Composizione_Flag2_ticket_di_supporto + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                If dataInizio <> DATA_DUMMY Then
                    titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                Else
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                End If

                ' Ticket flag 2 values with no ticket in the range produce no bar.
                queryFrom &= " group by TipiFlag2.DescrizioneFlag2, TipiFlag2.SIDFlag2"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy
                End Using

            ' This is the same as the ticket flag 1 branch, using TipiFlag3 and
            ' StoricoChiamate.SIDFlag3.
            Case TipoNodoAlberoStruttura.TipiFlag3Chiamata

                ' This repeats the ticket flag 1 pattern, with the form wrapping the Tag reads.
                Using formInserimentoData As New FormInserimentoData

                sidOrganizzazione = CType(nodoSelezionato.Tag.SIDOrganizzazione, Guid)
                descrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(nomeServerSelezionato, nomeDBSelezionato, sidOrganizzazione)

                ' Bars are ticket flag 3 values from TipiFlag3.
                selectQuery = "Select TipiFlag3.DescrizioneFlag3 as Descrizione,"
                selectQuery &= " count(*) as Quantità,"
                selectQuery &= " TipiFlag3.SIDFlag3 as SID"
                selectQueryNumeroRecord = "Select count(*) as NumeroRecord"

                Dim dataInizio As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataInizio) Then
                    Exit Sub
                End If

                Dim anno As String
                Dim mese As String
                Dim giorno As String
                Dim queryDataApertura As String

                If dataInizio <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataInizio.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataInizio.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataInizio.Day, String), 2)
                    queryDataApertura &= " and DataApertura >= { d '" + anno + "-" + mese + "-" + giorno + "' }"
                End If

                Dim dataFine As Date = DATA_DUMMY
                If Not formInserimentoData.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataOraBreve_internal, "", dataFine) Then
                    Exit Sub
                End If

                If dataFine <> DATA_DUMMY Then
                    anno = Strings.Right("0000" + CType(dataFine.Year, String), 4)
                    mese = Strings.Right("00" + CType(dataFine.Month, String), 2)
                    giorno = Strings.Right("00" + CType(dataFine.Day, String), 2)
                    queryDataApertura &= " and DataApertura < dateadd(day, 1, { d '" + anno + "-" + mese + "-" + giorno + "' })"
                End If

                queryFrom = " from StoricoChiamate"

                ' Tickets are joined to TipiFlag3 on StoricoChiamate.SIDFlag3.
                queryFrom &= " inner join TipiFlag3"
                queryFrom &= "   on (StoricoChiamate.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                queryFrom &= "   and StoricoChiamate.SIDFlag3 = TipiFlag3.SIDFlag3)"

                queryFrom &= " where StoricoChiamate.SIDOrganizzazione = '" + sidOrganizzazione.ToString + "'"
                queryFrom &= queryDataApertura

                titoloGrafico = My.Resources.Composizione_Flag3_ticket_di_supporto + " (" + My.Resources.Organizzazione.ToLower + " " + descrizioneOrganizzazione + ")"
                titoloAsse = My.Resources.Ticket_di_supporto_raggruppati_per + " " + My.Resources.Tipo_di_flag.ToLower

                If dataInizio <> DATA_DUMMY Then
                    titoloAsse &= ". " + My.Resources.Inizio + ": " + Format(dataInizio, FormatoDataOraBreve_internal)
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= " " + My.Resources.Fine.ToLower + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                Else
                    If dataFine <> DATA_DUMMY Then
                        titoloAsse &= ". " + My.Resources.Fine + ": " + Format(dataFine, FormatoDataOraBreve_internal)
                    End If
                End If

                ' Ticket flag 3 values with no ticket in the range produce no bar. This is the
                ' last branch before the event is raised.
                queryFrom &= " group by TipiFlag3.DescrizioneFlag3, TipiFlag3.SIDFlag3"
                selectQueryNumeroRecord &= queryFrom
                queryOrderBy = " order by Descrizione"

                selectQuery &= queryFrom
                selectQuery &= queryOrderBy
                End Using

        End Select

        ' The event is raised with whatever the branch built. A node type that matches no Case
        ' above reaches this line with both queries and both titles still Nothing. Every branch
        ' aliases its columns as Descrizione, Quantità and SID and its count as NumeroRecord, so
        ' one event carries every variant. A new branch must keep those names and that column
        ' order.
        RaiseEvent RichiestaQueryComposizione(nomeServerSelezionato, nomeDBSelezionato, ConnectionTimeOut_internal, selectQueryNumeroRecord, selectQuery, titoloGrafico, titoloAsse)

    End Sub
#End Region

End Class
