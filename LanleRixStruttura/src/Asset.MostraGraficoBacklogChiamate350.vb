' Builds three SQL texts for a backlog chart of support calls, using the node selected in the
' structure tree and two optional dates the user picks, and passes them with a title and a note to
' the RichiestaQueryGraficoBacklogTicket event. Every node type uses the same shape: a derived
' table counts, per day, the calls opened, closed and closed after a suspension in
' StoricoChiamate, grouped by that node's key columns. A where clause then narrows it to the
' selected node and the date range. One query sums opened and closed calls before the start date,
' one counts the daily rows in range and one lists them. The date range is built first into
' StringaCondizioneAP, which each case appends after its own key conditions.
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region " Events "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Runs in a fixed order: read the node, confirm, ask for the start date, ask for the end date,
    ''' build the texts for the node type, then raise the event. Cancelling either date dialog ends
    ''' the method without raising the event. Only the early "No" answer leaves before the final
    ''' Dispose, so it disposes the dialog form itself. None of the three queries is executed here;
    ''' they are only built as strings and handed on.
    ''' </summary>
    Public Sub MostraGraficoBacklogChiamate350()
        Dim F As New FormInserimentoData
        Dim AP As String
        ' DATA_DUMMY stands for "no date entered". Every later branch compares against it, both to
        ' decide whether a bound goes into the SQL and to choose the wording of the note.
        Dim DDiniziale As Date = DATA_DUMMY, SDDiniziale As String, MMDiniziale As String, GGDiniziale As String
        Dim DDFinale As Date = DATA_DUMMY, SDDfinale As String, MMDfinale As String, GGDfinale As String
        Dim NodoSelezionato As TreeNode = New TreeNode
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing
        Dim SIDOrganizzazione As Guid, DescrizioneOrganizzazione As String
        Dim SIDFornitoreSupporto As Guid, DescrizioneFornitoreSupporto As String
        Dim SIDContratto As Guid, DescrizioneContratto As String
        Dim SIDTipoGruppoSupporto1 As Guid, DescrizioneTipoGruppoSupporto1 As String
        Dim SIDTipoGruppoSupporto2 As Guid, DescrizioneTipoGruppoSupporto2 As String
        Dim SIDGruppoSupporto As Guid, DescrizioneGruppoSupporto As String
        Dim StringaSIDOperatore As String, DescrizioneOperatore As String
        ' Query gives the totals carried in before the start date. QueryConteggio returns the
        ' number of daily rows in the range. QueryPerElenco returns those rows as Data, opened and
        ' closed.
        Dim Query As String, QueryConteggio As String, QueryPerElenco As String
        Dim NomeServer As String, NomeDatabase As String
        Dim Titolo As String, Note As String
        ' Starts as Nothing. Each piece added to it begins with " and", so it can only follow a
        ' clause that already has a where. If no date is chosen it stays Nothing and adds nothing
        ' when appended.
        Dim StringaCondizioneAP As String
        Dim StringaCondizione As String

#Region " Determino in quale nodo ci troviamo e se ci sono dei filtri applicabili "

        ' Needs a selected node: with none, reading Tag throws. Tag is accessed late-bound, so the
        ' properties TipoNodo, NomeServer, NomeDataBase and the SID properties used below must
        ' exist on whatever object the node carries.
        NodoSelezionato = Me.Albero.SelectedNode
        TipoNodo = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDatabase = NodoSelezionato.Tag.NomeDataBase

        ' Answering No disposes the dialog form here, because this exit skips the Dispose at the
        ' end of the method.
        If MsgBox(My.Resources.Questa_è_una_lista_che_potrebbe_richiedere_al_computer_molto_tempo_per_essere_visualizzata & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then F.Dispose() : Exit Sub

#End Region

#Region " Domande all'utente: data iniziale e data finale "

        ' Reset to the sentinel before the dialog, so that afterwards the comparison tells whether
        ' a date was really entered.
        DDiniziale = DATA_DUMMY
        ' If the dialog returns False, everything below is skipped, no event is raised and the
        ' form is disposed at the end.
        If F.ShowDialogConDati(My.Resources.Data_iniziale, DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", DDiniziale) Then
            If DDiniziale <> DATA_DUMMY Then
                ' Pads each part to a fixed width by prefixing zeros and keeping the rightmost
                ' digits. For example, year 987 gives "0000987" and then "0987", month 3 gives
                ' "003" and then "03", and day 7 gives "07". These year, month and day strings are
                ' reused later in the "Data <" bound of Query.
                SDDiniziale = Strings.Right("0000" & DDiniziale.Year, 4)
                MMDiniziale = Strings.Right("00" & DDiniziale.Month, 2)
                GGDiniziale = Strings.Right("00" & DDiniziale.Day, 2)
                ' Uses the ODBC date escape { d 'yyyy-mm-dd' }. Data is a cast to date in the
                ' derived table, so the comparison works on whole days and includes the start day.
                StringaCondizioneAP &= " and Data >= { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
            End If

            ' Reset to the sentinel before the end-date dialog for the same reason as the start
            ' date above.
            DDFinale = DATA_DUMMY
            ' Cancelling here also skips the whole query build and the event, even when a start
            ' date was already entered.
            If F.ShowDialogConDati(My.Resources.Data_finale, DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", DDFinale) Then
                If DDFinale <> DATA_DUMMY Then
                    SDDfinale = Strings.Right("0000" & DDFinale.Year, 4)
                    MMDfinale = Strings.Right("00" & DDFinale.Month, 2)
                    GGDfinale = Strings.Right("00" & DDFinale.Day, 2)
                    ' Also inclusive. Because Data carries no time part, the calls of the end day
                    ' itself are counted.
                    StringaCondizioneAP &= " and Data <= { d '" & SDDfinale & "-" & MMDfinale & "-" & GGDfinale & "' }"
                End If

#End Region

#Region " Compongo la query su database "

                ' Each case follows the same steps: read the node's key values from Tag, fetch
                ' their descriptions for the title and note, build AP grouped by those keys, then
                ' build the where clauses. A node type matching no case leaves Query, both count
                ' and list texts, Titolo and Note as Nothing when the event is raised.
                Select Case TipoNodo

                    Case TipoNodoAlberoStruttura.OrganizzazioneScheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)

                        ' AP is a from clause shared by all three queries. The inner union
                        ' produces one row per organization and day for each kind of event, and
                        ' the outer select adds these rows into one row per organization and day.
                        AP = " from (select SIDOrganizzazione, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, SUM(ChiamateSospese) as ChiamateSospeseTotali"
                        ' Opened calls are placed on the day of DataApertura. This branch has no
                        ' null filter, so any call with a null DataApertura ends up in a row whose
                        ' Data is null, which neither date bound matches.
                        AP &= " from (select SIDOrganizzazione, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, cast(DataApertura as date)"
                        ' Within a branch, grouping makes every row unique. Across branches, each
                        ' branch puts a count of at least one in a different column and zeros
                        ' elsewhere, so no two rows are equal and UNION removes none.
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, cast(DataChiusura as date)"
                        AP &= "      union"
                        ' Suspended calls are counted on their closing day, not on the suspension
                        ' day. Only calls with both DataSospensione and DataChiusura set take
                        ' part.
                        AP &= "        select SIDOrganizzazione, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, cast(DataChiusura as date)) as QueryInterna"
                        ' Example: if an organization has 3 calls opened and 2 closed on one day,
                        ' the opening branch gives (3, 0, 0) and the closing branch gives (0, 2,
                        ' 0). The outer sum then gives one row for that day with totals 3 and 2.
                        AP &= " group by SIDOrganizzazione, Data) as QueryEsterna"

                        ' Sums the daily totals before the start date, giving the number of calls
                        ' opened and closed before the chart begins.
                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "Select count(*) as NumeroRecord"
                        ' The organization key is written as a quoted GUID string. The date bounds
                        ' are appended after it, so the daily rows are limited to both the node
                        ' and the chosen range.
                        StringaCondizione = " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCondizione &= StringaCondizioneAP

                        ' SDDiniziale, MMDiniziale and GGDiniziale were filled only when a start
                        ' date was entered. This guard uses the same test, so they are always set
                        ' when they are concatenated here.
                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ' Query gets only the strict "before start" bound, never the end
                            ' bound. It counts what came before the first listed day.
                            Query &= "  and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            ' With no start date the listed rows reach back to the first recorded
                            ' day, so nothing comes before them and both carried-in totals are
                            ' zero.
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        ' QueryConteggio and QueryPerElenco share the same from and where text, so
                        ' the count always matches the number of rows the list returns.
                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneOrganizzazione
                        Note = My.Resources.Backlog_per & " " & My.Resources.Organizzazione.ToLower & " " & DescrizioneOrganizzazione & "."

                    ' The tag property is named SIDFornitore, while the column compared in SQL is
                    ' SIDFornitoreSupporto. Here both keys are added to every grouping level of
                    ' AP, so the rows are split per supplier within the organization.
                    Case TipoNodoAlberoStruttura.ParentelaFornitoreSupportoScheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        SIDFornitoreSupporto = CType(NodoSelezionato.Tag.SIDFornitore, Guid)

                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
                        ' The supplier description is looked up with the organization as well, and
                        ' it is used for both the title and the note.
                        DescrizioneFornitoreSupporto = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer, NomeDatabase, SIDOrganizzazione, SIDFornitoreSupporto)

                        AP = " from (select SIDOrganizzazione, SIDFornitoreSupporto, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                        AP &= " from (select SIDOrganizzazione, SIDFornitoreSupporto, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataApertura as date)"
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date)"
                        AP &= "      union"
                        AP &= "        select SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDFornitoreSupporto, cast(DataChiusura as date)) as QueryInterna"
                        AP &= " group by SIDOrganizzazione, SIDFornitoreSupporto, Data) as QueryEsterna"

                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "Select count(*) as NumeroRecord"
                        ' Both the organization and the supplier conditions come before
                        ' StringaCondizioneAP, so that its leading " and" follows a where.
                        StringaCondizione = " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCondizione &= "   and SIDFornitoreSupporto = '" & SIDFornitoreSupporto.ToString & "'"
                        StringaCondizione &= StringaCondizioneAP

                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Query &= "   and SIDFornitoreSupporto = '" & SIDFornitoreSupporto.ToString & "'"
                            Query &= "  and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneFornitoreSupporto
                        Note = My.Resources.Backlog_per & " " & My.Resources.Fornitore.ToLower & " " & DescrizioneFornitoreSupporto & "."

                    ' Adds SIDContratto as a third key to every grouping level and to every
                    ' condition. Each daily row then belongs to one contract of one supplier.
                    Case TipoNodoAlberoStruttura.ContrattoFornitoreSupportoScheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        SIDFornitoreSupporto = CType(NodoSelezionato.Tag.SIDFornitore, Guid)
                        SIDContratto = CType(NodoSelezionato.Tag.SIDContratto, Guid)

                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
                        DescrizioneFornitoreSupporto = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer, NomeDatabase, SIDOrganizzazione, SIDFornitoreSupporto)
                        ' The contract description is read with its organization and supplier
                        ' keys. The note shows it as supplier/contract.
                        DescrizioneContratto = ModuliComuni_internal.LeggiDescrizioneContratto350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto)

                        AP = " from (select SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                        AP &= " from (select SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataApertura as date)"
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date)"
                        AP &= "      union"
                        AP &= "        select SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, cast(DataChiusura as date)) as QueryInterna"
                        AP &= " group by SIDOrganizzazione, SIDFornitoreSupporto, SIDContratto, Data) as QueryEsterna"

                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "Select count(*) as NumeroRecord"
                        StringaCondizione = " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCondizione &= "   and SIDFornitoreSupporto = '" & SIDFornitoreSupporto.ToString & "'"
                        StringaCondizione &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        StringaCondizione &= StringaCondizioneAP

                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Query &= "   and SIDFornitoreSupporto = '" & SIDFornitoreSupporto.ToString & "'"
                            Query &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                            Query &= "  and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneContratto
                        Note = My.Resources.Backlog_per & " " & My.Resources.Contratto & " " & DescrizioneFornitoreSupporto & "/" & DescrizioneContratto & "."

                    ' First-level group type: groups and filters by organization and
                    ' SIDTipoGruppoSupporto1, with no supplier or contract columns.
                    Case TipoNodoAlberoStruttura.TipoGruppiSupporto1Scheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        SIDTipoGruppoSupporto1 = CType(NodoSelezionato.Tag.SIDTipoGruppoSupporto1, Guid)

                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
                        DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1)

                        AP = " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                        AP &= " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataApertura as date)"
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date)"
                        AP &= "      union"
                        AP &= "        select SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, cast(DataChiusura as date)) as QueryInterna"
                        AP &= " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, Data) as QueryEsterna"

                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "select count(*) as NumeroRecord"
                        ' StringaCondizione is still Nothing when this case runs. VB's & treats
                        ' Nothing as an empty string, so this &= yields the same text as a plain
                        ' assignment.
                        StringaCondizione &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCondizione &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                        StringaCondizione &= StringaCondizioneAP

                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            Query &= "  and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneTipoGruppoSupporto1
                        Note = My.Resources.Backlog_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello & " " & DescrizioneTipoGruppoSupporto1 & "."

                    ' Second-level group type: carries both group-type keys. Each description is
                    ' read with all of its parent keys, and the note shows them as level1/level2.
                    Case TipoNodoAlberoStruttura.TipoGruppiSupporto2Scheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        SIDTipoGruppoSupporto1 = CType(NodoSelezionato.Tag.SIDTipoGruppoSupporto1, Guid)
                        SIDTipoGruppoSupporto2 = CType(NodoSelezionato.Tag.SIDTipoGruppoSupporto2, Guid)

                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
                        DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                        DescrizioneTipoGruppoSupporto2 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)

                        AP = " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                        AP &= " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataApertura as date)"
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date)"
                        AP &= "      union"
                        AP &= "        select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, cast(DataChiusura as date)) as QueryInterna"
                        AP &= " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, Data) as QueryEsterna"

                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "select count(*) as NumeroRecord"
                        StringaCondizione &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCondizione &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                        StringaCondizione &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                        StringaCondizione &= StringaCondizioneAP

                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            Query &= "  and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneTipoGruppoSupporto2
                        Note = My.Resources.Backlog_per & " " & My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello & " " & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2 & "."

                    ' Support group: adds SIDGruppoSupporto as a fourth key under the two
                    ' group-type keys. Each daily row then belongs to one group.
                    Case TipoNodoAlberoStruttura.GruppoSupportoScheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        SIDTipoGruppoSupporto1 = CType(NodoSelezionato.Tag.SIDTipoGruppoSupporto1, Guid)
                        SIDTipoGruppoSupporto2 = CType(NodoSelezionato.Tag.SIDTipoGruppoSupporto2, Guid)
                        SIDGruppoSupporto = CType(NodoSelezionato.Tag.SIDGruppoSupporto, Guid)

                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
                        DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                        DescrizioneTipoGruppoSupporto2 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)
                        DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                        AP = " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                        AP &= " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataApertura as date)"
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date)"
                        AP &= "      union"
                        AP &= "        select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, cast(DataChiusura as date)) as QueryInterna"
                        AP &= " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, Data) as QueryEsterna"

                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "select count(*) as NumeroRecord"
                        StringaCondizione &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCondizione &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                        StringaCondizione &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                        StringaCondizione &= "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                        StringaCondizione &= StringaCondizioneAP

                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Query &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            Query &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            Query &= "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                            Query &= "   and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneGruppoSupporto
                        Note = My.Resources.Backlog_per & " " & My.Resources.Gruppo_di_supporto & " " & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2 & "/" & DescrizioneGruppoSupporto & "."

                    ' Operator inside a support group: adds the assigned operator to the group
                    ' keys. A join then keeps only the operator pairs that have an entry in
                    ' GruppiSupportoOperatori.
                    Case TipoNodoAlberoStruttura.OperatoreGruppoSupportoScheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        SIDTipoGruppoSupporto1 = CType(NodoSelezionato.Tag.SIDTipoGruppoSupporto1, Guid)
                        SIDTipoGruppoSupporto2 = CType(NodoSelezionato.Tag.SIDTipoGruppoSupporto2, Guid)
                        SIDGruppoSupporto = CType(NodoSelezionato.Tag.SIDGruppoSupporto, Guid)
                        ' The operator key is read as a string, not converted to a Guid. It is
                        ' later placed into the SQL without added quotes.
                        StringaSIDOperatore = CType(NodoSelezionato.Tag.StringaSIDOperatoreNT, String)

                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
                        DescrizioneTipoGruppoSupporto1 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1)
                        DescrizioneTipoGruppoSupporto2 = ModuliComuni_internal.LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2)
                        DescrizioneGruppoSupporto = ModuliComuni_internal.LeggiDescrizioneGruppoSupporto350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                        DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, StringaSIDOperatore)

                        AP = " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                        ' SIDOperatoreAssegnato is renamed to SIDOperatoreNT so that it lines up
                        ' with the column of GruppiSupportoOperatori. The inner group by still
                        ' names the original column, because a select alias cannot be used in the
                        ' group by of the same select.
                        AP &= " from (select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataApertura as date)"
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                        AP &= "      union"
                        AP &= "        select SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                        ' The outer level sees only the derived table's columns, so here the
                        ' grouping uses the alias SIDOperatoreNT.
                        AP &= " group by SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT, Data) as QueryEsterna"
                        ' The inner join yields one copy of each daily row when the organization
                        ' and operator appear in GruppiSupportoOperatori.
                        ' Calls whose assigned operator is null never match, because the join
                        ' compares with =.
                        AP &= " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                        AP &= "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                        AP &= "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "select count(*) as NumeroRecord"
                        ' After the join, SIDOrganizzazione and SIDOperatoreNT exist on both
                        ' sides, so they must be qualified. The group columns are taken from
                        ' QueryEsterna, which means the group fields recorded on the call decide
                        ' what is counted.
                        StringaCondizione &= " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCondizione &= "   and QueryEsterna.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                        StringaCondizione &= "   and QueryEsterna.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                        StringaCondizione &= "   and QueryEsterna.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                        ' StringaSIDOperatore is inserted exactly as the tag holds it, with no
                        ' quotes added. Whatever text it contains becomes the right-hand side of
                        ' this comparison, in both the range clause and the carried-in clause.
                        StringaCondizione &= "   and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOperatore
                        StringaCondizione &= StringaCondizioneAP

                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Query &= "   and QueryEsterna.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                            Query &= "   and QueryEsterna.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                            Query &= "   and QueryEsterna.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
                            Query &= "   and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOperatore
                            ' Data needs no qualifier, because only QueryEsterna has that column.
                            Query &= "   and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneOperatore
                        Note = My.Resources.Backlog_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneTipoGruppoSupporto1 & "/" & DescrizioneTipoGruppoSupporto2 & "/" & DescrizioneGruppoSupporto & "/" & DescrizioneOperatore & "."

                    ' Operator regardless of group: groups only by organization and assigned
                    ' operator. Every call assigned to the operator in that organization is
                    ' counted, whatever group it belongs to.
                    Case TipoNodoAlberoStruttura.OperatoreScheda

                        SIDOrganizzazione = CType(NodoSelezionato.Tag.SIDOrganizzazione, Guid)
                        StringaSIDOperatore = CType(NodoSelezionato.Tag.StringaSIDOperatoreNT, String)

                        DescrizioneOrganizzazione = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, SIDOrganizzazione)
                        ' GUID_NULLO is passed for the three group keys, because this node carries
                        ' no group.
                        DescrizioneOperatore = ModuliComuni_internal.LeggiDescrizioneOperatore350(NomeServer, NomeDatabase, SIDOrganizzazione, GUID_NULLO, GUID_NULLO, GUID_NULLO, StringaSIDOperatore)

                        AP = " from (select SIDOrganizzazione, SIDOperatoreNT, Data, sum(ChiamateAperte) as ChiamateAperteTotali, sum(ChiamateChiuse) as ChiamateChiuseTotali, sum(ChiamateSospese) as ChiamateSospeseTotali"
                        AP &= " from (select SIDOrganizzazione, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataApertura as date) as Data, count(*) as ChiamateAperte, 0 as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataApertura as date)"
                        AP &= "      union"
                        AP &= "      select SIDOrganizzazione, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, count(*) as ChiamateChiuse, 0 as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataChiusura as date)"
                        AP &= "      union"
                        AP &= "        select SIDOrganizzazione, SIDOperatoreAssegnato as SIDOperatoreNT, cast(DataChiusura as date) as Data, 0 as ChiamateAperte, 0 as ChiamateChiuse, count(*) as ChiamateSospese"
                        AP &= "        from StoricoChiamate"
                        AP &= "        where DataSospensione is not null and DataChiusura is not null"
                        AP &= "        group by SIDOrganizzazione, SIDOperatoreAssegnato, cast(DataChiusura as date)) as QueryInterna"
                        AP &= " group by SIDOrganizzazione, SIDOperatoreNT, Data) as QueryEsterna"
                        ' With no group columns in AP, this join only requires that the operator
                        ' appears under the organization in some row of GruppiSupportoOperatori.
                        ' The distinct pairs keep each daily row single even when the operator
                        ' belongs to several groups.
                        AP &= " inner join (select distinct SIDOrganizzazione, SIDOperatoreNT from GruppiSupportoOperatori) as GruppiSupportoOperatori"
                        AP &= "   on (QueryEsterna.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                        AP &= "   and QueryEsterna.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"

                        Query = "Select sum(ChiamateAperteTotali) as ChiamateAperteTotali,"
                        Query &= " sum(ChiamateChiuseTotali) as ChiamateChiuseTotali"
                        QueryPerElenco = "Select Data, ChiamateAperteTotali, ChiamateChiuseTotali"
                        QueryConteggio = "select count(*) as NumeroRecord"
                        StringaCondizione &= " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' The same verbatim operator text is used as in the group-operator case,
                        ' compared on the joined column.
                        StringaCondizione &= "   and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOperatore
                        StringaCondizione &= StringaCondizioneAP

                        If DDiniziale <> DATA_DUMMY Then
                            Query &= AP
                            Query &= " where QueryEsterna.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            Query &= "   and GruppiSupportoOperatori.SIDOperatoreNT = " & StringaSIDOperatore
                            Query &= "   and Data < { d '" & SDDiniziale & "-" & MMDiniziale & "-" & GGDiniziale & "' }"
                        Else
                            Query = "select 0 as ChiamateAperteTotali, 0 as ChiamateChiuseTotali"
                        End If

                        QueryConteggio &= AP & StringaCondizione
                        QueryPerElenco &= AP & StringaCondizione

                        Titolo = My.Resources.Backlog_per & " " & DescrizioneOperatore
                        Note = My.Resources.Backlog_per & " " & My.Resources.Operatore.ToLower & " " & DescrizioneOperatore & "."

                End Select

#End Region

                ' Builds the period text of the note from the same dates that shaped the queries.
                ' Dates are concatenated with &, which converts them with VB's default
                ' date-to-string conversion.
                If DDiniziale <> DATA_DUMMY Then
                    Note &= " " & My.Resources.Dati_elaborati_dal & " " & DDiniziale
                    If DDFinale <> DATA_DUMMY Then
                        Note &= " " & My.Resources.al & " " & DDFinale & "."
                    Else
                        ' With no end date the list has no upper bound, so the note names today as
                        ' the end of the period.
                        Note &= " " & My.Resources.al & " " & Date.Today & "."
                    End If
                Else
                    If DDFinale <> DATA_DUMMY Then
                        ' With no start date the data reach back to the first recorded day, so the
                        ' note says only "up to" the end date.
                        Note &= " " & My.Resources.Dati_elaborati_fino_al & " " & DDFinale & "."
                    Else
                        Note &= " " & My.Resources.Dati_elaborati_fino_al & " " & Date.Today & "."
                    End If
                End If

                ' Hands the server, database, connection timeout, the three SQL texts, the title
                ' and the note to the event's handlers. The queries are run, and the chart is
                ' drawn, only there.
                RaiseEvent RichiestaQueryGraficoBacklogTicket(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Query, QueryConteggio, QueryPerElenco, Titolo, Note)

            End If
        End If
        ' Reached on every path except the early "No" answer, including when a date dialog was
        ' cancelled.
        F.Dispose()

    End Sub

#End Region

End Class
