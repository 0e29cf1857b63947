' Opens a single help-desk call or a single workstation record as a child window of the main MDI
' frame, by composing SQL text for the requested key and handing it to a list form that runs it.
' All five routines keep the same order: build the query strings from the key values, create the
' matching list form, set its MdiParent, call its ShowNoDialogConDati, and only when that returns
' True start the asynchronous table load and give the form focus. The call routines supply three
' alternative sources (the StoricoChiamate table and two views), either as complete search and
' count pairs or as separate from, join and where fragments, while the workstation routines supply
' one search and one count over Postazioni. The state they share is the main window
' FinestraMDIMain_global, whose cursor is switched around the load, and the connection timeout
' read from ChiaviRegistro_public.
Imports LanleRix.UtilitàModuloPrincipale
Imports System.Drawing.Imaging
Imports LanleRix.Registry
Imports LanleRix.Struttura
Imports LanleRix.ImageControls
Imports System.Runtime.InteropServices
Imports CommonUtility

''' <summary>
''' Modulo centrale
''' </summary>
Partial Module ModuloInizio

    ''' <summary>
    ''' Shows one call identified by organization, year and call number, using
    ''' FormElencoChiamateEreditato300. It builds three complete search queries, each with its own
    ''' count query, one per data source, and passes all six to the form; which of them the form
    ''' executes is not decided here. The SQL text is assembled by plain string concatenation of the
    ''' parameters, so the key values end up as literals inside the statement. VersioneDatabase is
    ''' only forwarded to the form and plays no part in building the text.
    ''' </summary>
    Public Sub MostraOggettoChiamata302(NomeServer As String, NomeDatabase As String, VersioneDatabase As Version, SIDOrganizzazione As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, ByRef ProgressBarCaricamentoDati As ProgressBar)

        '==========================================================
        '= Visualizza il dettaglio di un ticket pre 3.5.0         =
        ' =========================================================
        Dim SearchSqlQuery1 As String = ""
        ' Each search query is paired with a count query of the same index; pair 1 reads
        ' StoricoChiamate, pair 2 and pair 3 read two views, and the pairs must stay aligned
        ' because the form receives them in matching positions.
        Dim CountSqlQuery1 As String = ""
        Dim SearchSqlQuery2 As String = ""
        Dim CountSqlQuery2 As String = ""
        Dim SearchSqlQuery3 As String = ""
        Dim CountSqlQuery3 As String = ""

        ' ----------------------------------------------------------------
        ' | Imposta le query.
        ' ----------------------------------------------------------------
        SearchSqlQuery1 = "Select StoricoChiamate.SIDOrganizzazione,"
        ' The column list is identical across the three search queries, so a column added or
        ' removed here must be added or removed in the other two as well, in the same position, or
        ' the three sources would return different shapes.
        SearchSqlQuery1 += " StoricoChiamate.AnnoRiferimento, "
        SearchSqlQuery1 += " StoricoChiamate.NumeroChiamata,"
        SearchSqlQuery1 += " StoricoChiamate.SIDHardware,"
        SearchSqlQuery1 += " StoricoChiamate.NomeContatto,"
        SearchSqlQuery1 += " StoricoChiamate.TelefonoContatto,"
        SearchSqlQuery1 += " StoricoChiamate.EmailContatto,"
        SearchSqlQuery1 += " StoricoChiamate.SIDContratto,"
        SearchSqlQuery1 += " StoricoChiamate.SIDPriorità,"
        SearchSqlQuery1 += " StoricoChiamate.SIDCopertura,"
        SearchSqlQuery1 += " StoricoChiamate.DataApertura,"
        ' suser_sname turns a stored security identifier into the SQL Server login name, so the
        ' operator columns arrive as readable logins under the Login... aliases rather than as raw
        ' SIDs.
        SearchSqlQuery1 += " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SearchSqlQuery1 += " StoricoChiamate.SIDGuasto,"
        SearchSqlQuery1 += " StoricoChiamate.NoteGuasto,"
        SearchSqlQuery1 += " StoricoChiamate.SIDGruppoSupporto,"
        SearchSqlQuery1 += " StoricoChiamate.DataAssegnazione,"
        SearchSqlQuery1 += " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SearchSqlQuery1 += " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SearchSqlQuery1 += " StoricoChiamate.DataSospensione,"
        SearchSqlQuery1 += " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SearchSqlQuery1 += " StoricoChiamate.SIDSospensione,"
        SearchSqlQuery1 += " StoricoChiamate.NoteSospensione,"
        SearchSqlQuery1 += " StoricoChiamate.DataChiusura,"
        SearchSqlQuery1 += " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SearchSqlQuery1 += " StoricoChiamate.SIDRiparazione,"
        SearchSqlQuery1 += " StoricoChiamate.NoteRiparazione,"
        SearchSqlQuery1 += " StoricoChiamate.SIDFlag1,"
        SearchSqlQuery1 += " StoricoChiamate.NoteFlag1,"
        SearchSqlQuery1 += " StoricoChiamate.SIDFlag2,"
        SearchSqlQuery1 += " StoricoChiamate.NoteFlag2,"
        SearchSqlQuery1 += " StoricoChiamate.SIDFlag3,"
        SearchSqlQuery1 += " StoricoChiamate.NoteFlag3,"
        SearchSqlQuery1 += " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SearchSqlQuery1 += " StoricoChiamate.DataModifica,"
        ' DataResponseLimite is computed on the server for each row by dbo.FNDateResponseLimit,
        ' fed with the call key (organization, year, number) plus contract, coverage, priority,
        ' hardware and opening date; the client never computes this value itself.
        SearchSqlQuery1 += " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
        SearchSqlQuery1 += " StoricoChiamate.AnnoRiferimento,"
        SearchSqlQuery1 += " StoricoChiamate.NumeroChiamata,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDContratto,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDCopertura,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDPriorità,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDHardware,"
        SearchSqlQuery1 += "   StoricoChiamate.DataApertura) as DataResponseLimite,"
        ' DataFixLimite is computed the same way by dbo.FNDateFixLimit with exactly the same eight
        ' arguments in the same order, so any change to one argument list usually has to be copied
        ' to the other.
        SearchSqlQuery1 += " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
        SearchSqlQuery1 += " StoricoChiamate.AnnoRiferimento,"
        SearchSqlQuery1 += " StoricoChiamate.NumeroChiamata,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDContratto,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDCopertura,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDPriorità,"
        SearchSqlQuery1 += "   StoricoChiamate.SIDHardware,"
        SearchSqlQuery1 += "   StoricoChiamate.DataApertura) as DataFixLimite"
        ' The comma sits at the start of this fragment because the previous fragment ends with the
        ' alias and no comma; FNSuspensionTotalTime takes only the three key columns and its
        ' result is exposed as MinutiSospensioneTotali.
        SearchSqlQuery1 += "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
        SearchSqlQuery1 += "  StoricoChiamate.AnnoRiferimento,"
        SearchSqlQuery1 += "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
        ' The inner join with Organizzazioni adds no columns; its only effect is that a call whose
        ' SIDOrganizzazione has no matching row in Organizzazioni is not returned at all, so both
        ' the search and the count yield nothing for it.
        SearchSqlQuery1 += " from StoricoChiamate"
        SearchSqlQuery1 += " inner join Organizzazioni"
        SearchSqlQuery1 += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' The Guid is written in its default hyphenated text form and wrapped in single quotes, so
        ' it is compared as a string literal that SQL Server converts to the column type.
        SearchSqlQuery1 += " where StoricoChiamate.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        ' Short and Integer values are appended as bare digits without quotes; for example
        ' NumeroChiamata = 42 adds the text "and StoricoChiamate.NumeroChiamata = 42" to the where
        ' clause.
        SearchSqlQuery1 += "   and StoricoChiamate.AnnoRiferimento = " + AnnoRiferimento.ToString
        SearchSqlQuery1 += "   and StoricoChiamate.NumeroChiamata = " + NumeroChiamata.ToString

        ' The count query repeats the same from, join and where as SearchSqlQuery1 so its
        ' NumeroRecord equals the number of rows the search returns; with the three key filters
        ' that is normally one row, and zero when the call or its organization is absent.
        CountSqlQuery1 = "Select count(*) as NumeroRecord"
        CountSqlQuery1 += " from StoricoChiamate"
        CountSqlQuery1 += " inner join Organizzazioni"
        CountSqlQuery1 += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        CountSqlQuery1 += " where StoricoChiamate.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        CountSqlQuery1 += "   and StoricoChiamate.AnnoRiferimento = " + AnnoRiferimento.ToString
        CountSqlQuery1 += "   and StoricoChiamate.NumeroChiamata = " + NumeroChiamata.ToString

        ' Second source: the same column list and the same function calls, but read from the view
        ' VWStoricoChiamateNonAssegnateEAssegnateAMe, so only calls that the view exposes can be
        ' found through this pair.
        SearchSqlQuery2 = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento, "
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.EmailContatto,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
        SearchSqlQuery2 += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
        SearchSqlQuery2 += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SearchSqlQuery2 += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
        SearchSqlQuery2 += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
        SearchSqlQuery2 += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
        SearchSqlQuery2 += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
        SearchSqlQuery2 += " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
        SearchSqlQuery2 += " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        SearchSqlQuery2 += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SearchSqlQuery2 += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
        SearchSqlQuery2 += "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery2 += "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        SearchSqlQuery2 += "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        SearchSqlQuery2 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        SearchSqlQuery2 += " inner join Organizzazioni"
        SearchSqlQuery2 += "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        SearchSqlQuery2 += " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        SearchSqlQuery2 += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        SearchSqlQuery2 += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' Count for the second source, mirroring its join and its three key filters exactly so the
        ' two stay consistent.
        CountSqlQuery2 = "Select count(*) as NumeroRecord"
        CountSqlQuery2 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        CountSqlQuery2 += " inner join Organizzazioni"
        CountSqlQuery2 += "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        CountSqlQuery2 += " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        CountSqlQuery2 += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        CountSqlQuery2 += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' Third source: the same column list read from the view VWStoricoChiamateAssegnateAMe,
        ' again filtered on organization, year and call number.
        SearchSqlQuery3 = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.AnnoRiferimento, "
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NomeContatto,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.EmailContatto,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.DataApertura,"
        SearchSqlQuery3 += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
        SearchSqlQuery3 += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SearchSqlQuery3 += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.DataSospensione,"
        SearchSqlQuery3 += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.DataChiusura,"
        SearchSqlQuery3 += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
        SearchSqlQuery3 += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.DataModifica,"
        SearchSqlQuery3 += " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
        SearchSqlQuery3 += " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        SearchSqlQuery3 += " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SearchSqlQuery3 += "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
        SearchSqlQuery3 += "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SearchSqlQuery3 += "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        SearchSqlQuery3 += "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        SearchSqlQuery3 += " from VWStoricoChiamateAssegnateAMe"
        SearchSqlQuery3 += " inner join Organizzazioni"
        SearchSqlQuery3 += "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        SearchSqlQuery3 += " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        SearchSqlQuery3 += "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        SearchSqlQuery3 += "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' Count for the third source; like the other two count queries it must change whenever the
        ' where clause of its search query changes.
        CountSqlQuery3 = "Select count(*) as NumeroRecord"
        CountSqlQuery3 += " from VWStoricoChiamateAssegnateAMe"
        CountSqlQuery3 += " inner join Organizzazioni"
        CountSqlQuery3 += "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        CountSqlQuery3 += " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        CountSqlQuery3 += "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        CountSqlQuery3 += "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' --------------------------------------------------
        ' | Dichiara la form.
        ' --------------------------------------------------
        Dim FormElencoChiamate300 As New FormElencoChiamateEreditato300

        ' -------------------------------------------------------------------
        ' | Imposta la form come MdiChild della finestra principale.        |
        ' -------------------------------------------------------------------
        FormElencoChiamate300.MdiParent = FinestraMDIMain_global

        ' -------------------------------------------------------
        ' | Carica i dati nello Datagridview.                   |
        ' -------------------------------------------------------
        If FormElencoChiamate300.ShowNoDialogConDati(NomeServer,
                                                     NomeDatabase,
                                                     ChiaviRegistro_public.ConnectionTimeOut,
                                                     VersioneDatabase,
                                                     CountSqlQuery1,
                                                     CountSqlQuery2,
                                                     CountSqlQuery3,
                                                     SearchSqlQuery1,
                                                     SearchSqlQuery2,
                                                     SearchSqlQuery3,
                                                     TipoElencoChiamate.CHIAMATE_APERTE,
                                                     ProgressBarCaricamentoDati,
                                                     My.Resources.Elenco_ticket,
                                                     True) Then

            ' ---------------------------------------------------
            ' | I dati scaricati vengono aggiunti alla tabella. |
            ' ---------------------------------------------------
            Application.DoEvents()
            ' Reached only when ShowNoDialogConDati returns True; the form was given the three
            ' count queries first and then the three search queries, with CHIAMATE_APERTE as list
            ' type and True as its last argument. The Application.DoEvents call just above lets
            ' pending window messages be handled before the main window switches to the wait
            ' cursor.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' The rows are loaded into the grid only after the form has accepted the queries;
            ' calling this before ShowNoDialogConDati would leave the form without connection data
            ' or query text.
            FormElencoChiamate300.CaricaTabellaStoricoChiamateAsincrona()
            ' Brings the new MDI child in front of the other children of the main window.
            FormElencoChiamate300.Focus()
            ' The default cursor is restored as soon as the asynchronous load call returns, so the
            ' wait cursor covers only the time spent inside that call.
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Shows one call using FormElencoChiamateEreditato350, passing from, join and where fragments
    ''' instead of complete statements, together with the call type SIDTipoChiamata as an extra
    ''' filter. PuntatoreStruttura is forwarded to the form along with CaricamentoDaPuntatore, and
    ''' the same three-source layout as in MostraOggettoChiamata302 is used.
    ''' </summary>
    Public Sub MostraOggettoChiamata350(NomeServer As String, NomeDatabase As String, VersioneDatabase As Version, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer,
                                       ByRef ProgressBarCaricamentoDati As ProgressBar, ByRef PuntatoreStruttura As Asset)

        '==========================================================
        '= Visualizza il dettaglio di un ticket da 3.5.0 in poi   =
        ' =========================================================
        Dim ReportDataHelpDesk As Boolean
        ' ReportDataHelpDesk is declared but never assigned in this routine, so the form always
        ' receives the Boolean default, False.
        Dim FromSqlQuery1 As String
        Dim JoinSqlQuery1 As String
        Dim WhereSqlQuery1 As String
        Dim FromSqlQuery2 As String
        Dim JoinSqlQuery2 As String
        Dim WhereSqlQuery2 As String
        Dim FromSqlQuery3 As String
        Dim JoinSqlQuery3 As String
        Dim WhereSqlQuery3 As String

        ' The list type is fixed to CHIAMATE_APERTE even though a single call is requested; it is
        ' the same value used by MostraOggettoChiamata302.
        Dim TipoChiamateVisualizzate As TipoElencoChiamate = TipoElencoChiamate.CHIAMATE_APERTE

        ' The window title comes from the localized resources, so it changes with the resource
        ' culture and not with the call shown.
        Dim TitoloFinestra1 As String = My.Resources.Tickets

        ' True tells the form to load from the Asset passed in PuntatoreStruttura; the value is
        ' the same for every call of this routine.
        Dim CaricamentoDaPuntatore As Boolean = True


        ' --------------------------------------------------
        ' | Dichiara la form.
        ' --------------------------------------------------
        Dim FormElencoChiamate350 As New FormElencoChiamateEreditato350

        ' -------------------------------------------------------------------
        ' | Imposta la form come MdiChild della finestra principale.        |
        ' -------------------------------------------------------------------
        FormElencoChiamate350.MdiParent = FinestraMDIMain_global

        ' ----------------------------------------------------------------
        ' | Imposta le query.
        ' ----------------------------------------------------------------
        FromSqlQuery1 = " from StoricoChiamate"
        ' Every fragment starts with a space so that it can be appended directly after whatever
        ' precedes it (the from after a select list, the join after the from, the where after the
        ' join) without words running together.
        JoinSqlQuery1 = " inner join Organizzazioni"
        JoinSqlQuery1 += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' Compared with MostraOggettoChiamata302, the where clause adds SIDTipoChiamata, quoted
        ' like the organization Guid, so a call with the right year and number but a different
        ' type is not matched.
        WhereSqlQuery1 = " where StoricoChiamate.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        WhereSqlQuery1 += "  and StoricoChiamate.SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
        WhereSqlQuery1 += "  and StoricoChiamate.AnnoRiferimento = " + AnnoRiferimento.ToString
        WhereSqlQuery1 += "  and StoricoChiamate.NumeroChiamata = " + NumeroChiamata.ToString

        ' The second and third sources here are the views
        ' VWElencoChiamateNonAssegnateEAssegnateAMe and VWElencoChiamateAssegnateAMe, not the
        ' VWStorico... views used by MostraOggettoChiamata302.
        FromSqlQuery2 = " from VWElencoChiamateNonAssegnateEAssegnateAMe"
        JoinSqlQuery2 = " inner join Organizzazioni"
        JoinSqlQuery2 += "   on VWElencoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        WhereSqlQuery2 = " where VWElencoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        WhereSqlQuery2 += "  and VWElencoChiamateNonAssegnateEAssegnateAMe.SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
        WhereSqlQuery2 += "  and VWElencoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        WhereSqlQuery2 += "  and VWElencoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' Third source: the same join and the same four filters applied to
        ' VWElencoChiamateAssegnateAMe.
        FromSqlQuery3 = " from VWElencoChiamateAssegnateAMe"
        JoinSqlQuery3 = " inner join Organizzazioni"
        JoinSqlQuery3 += "   on VWElencoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        WhereSqlQuery3 = " where VWElencoChiamateAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        WhereSqlQuery3 += "  and VWElencoChiamateAssegnateAMe.SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
        WhereSqlQuery3 += "  and VWElencoChiamateAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        WhereSqlQuery3 += "  and VWElencoChiamateAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' -------------------------------------------------------
        ' | Carica i dati nello Datagridview.                   |
        ' -------------------------------------------------------
        If FormElencoChiamate350.ShowNoDialogConDati(NomeServer,
                                                     NomeDatabase,
                                                     ChiaviRegistro_public.ConnectionTimeOut,
                                                     VersioneDatabase,
                                                     ReportDataHelpDesk,
                                                     FromSqlQuery1,
                                                     JoinSqlQuery1,
                                                     WhereSqlQuery1,
                                                     FromSqlQuery2,
                                                     JoinSqlQuery2,
                                                     WhereSqlQuery2,
                                                     FromSqlQuery3,
                                                     JoinSqlQuery3,
                                                     WhereSqlQuery3,
                                                     TipoChiamateVisualizzate,
                                                     ProgressBarCaricamentoDati,
                                                     TitoloFinestra1,
                                                     PuntatoreStruttura,
                                                     CaricamentoDaPuntatore) Then

            ' ---------------------------------------------------
            ' | I dati scaricati vengono aggiunti alla tabella. |
            ' ---------------------------------------------------
            Application.DoEvents()
            ' Only runs after ShowNoDialogConDati returns True; before it, the pending messages
            ' are handled by Application.DoEvents so the main window can respond before the cursor
            ' changes.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' Starts loading the call rows into the form's grid, using the fragments and the Asset
            ' already handed to the form.
            FormElencoChiamate350.CaricaTabellaStoricoChiamateAsincrona()
            ' Gives focus to the new child window so it becomes the active MDI child.
            FormElencoChiamate350.Focus()
            ' Resets the cursor right after the load call returns, whatever the state of the
            ' asynchronous work at that moment.
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Same steps, same query fragments and same arguments as MostraOggettoChiamata350; the only
    ''' difference is that the form created is FormElencoChiamateEreditato351, so a change to the
    ''' fragments here usually has to be repeated there.
    ''' </summary>
    Public Sub MostraOggettoChiamata351(NomeServer As String, NomeDatabase As String, VersioneDatabase As Version, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer,
                                       ByRef ProgressBarCaricamentoDati As ProgressBar, ByRef PuntatoreStruttura As Asset)

        '==========================================================
        '= Visualizza il dettaglio di un ticket da 3.5.1 in poi   =
        ' =========================================================
        Dim ReportDataHelpDesk As Boolean
        ' As in MostraOggettoChiamata350, ReportDataHelpDesk is never assigned and reaches the
        ' form as False.
        Dim FromSqlQuery1 As String
        Dim JoinSqlQuery1 As String
        Dim WhereSqlQuery1 As String
        Dim FromSqlQuery2 As String
        Dim JoinSqlQuery2 As String
        Dim WhereSqlQuery2 As String
        Dim FromSqlQuery3 As String
        Dim JoinSqlQuery3 As String
        Dim WhereSqlQuery3 As String

        Dim TipoChiamateVisualizzate As TipoElencoChiamate = TipoElencoChiamate.CHIAMATE_APERTE

        Dim TitoloFinestra1 As String = My.Resources.Tickets

        Dim CaricamentoDaPuntatore As Boolean = True


        ' --------------------------------------------------
        ' | Dichiara la form.
        ' --------------------------------------------------
        Dim FormElencoChiamate351 As New FormElencoChiamateEreditato351

        ' -------------------------------------------------------------------
        ' | Imposta la form come MdiChild della finestra principale.        |
        ' -------------------------------------------------------------------
        FormElencoChiamate351.MdiParent = FinestraMDIMain_global

        ' ----------------------------------------------------------------
        ' | Imposta le query.
        ' ----------------------------------------------------------------
        FromSqlQuery1 = " from StoricoChiamate"
        ' Join of the first source with Organizzazioni, which drops calls whose organization has
        ' no row there, exactly as in the other routines.
        JoinSqlQuery1 = " inner join Organizzazioni"
        JoinSqlQuery1 += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' Four filters: organization and call type as quoted Guid text, then year and number as
        ' bare digits; for example AnnoRiferimento = 5 and NumeroChiamata = 42 give
        ' "AnnoRiferimento = 5" and "NumeroChiamata = 42".
        WhereSqlQuery1 = " where StoricoChiamate.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        WhereSqlQuery1 += "  and StoricoChiamate.SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
        WhereSqlQuery1 += "  and StoricoChiamate.AnnoRiferimento = " + AnnoRiferimento.ToString
        WhereSqlQuery1 += "  and StoricoChiamate.NumeroChiamata = " + NumeroChiamata.ToString

        ' Second source: the view VWElencoChiamateNonAssegnateEAssegnateAMe with the same join and
        ' filters.
        FromSqlQuery2 = " from VWElencoChiamateNonAssegnateEAssegnateAMe"
        JoinSqlQuery2 = " inner join Organizzazioni"
        JoinSqlQuery2 += "   on VWElencoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        WhereSqlQuery2 = " where VWElencoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        WhereSqlQuery2 += "  and VWElencoChiamateNonAssegnateEAssegnateAMe.SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
        WhereSqlQuery2 += "  and VWElencoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        WhereSqlQuery2 += "  and VWElencoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' Third source: the view VWElencoChiamateAssegnateAMe with the same join and filters.
        FromSqlQuery3 = " from VWElencoChiamateAssegnateAMe"
        JoinSqlQuery3 = " inner join Organizzazioni"
        JoinSqlQuery3 += "   on VWElencoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        WhereSqlQuery3 = " where VWElencoChiamateAssegnateAMe.SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        WhereSqlQuery3 += "  and VWElencoChiamateAssegnateAMe.SIDTipoChiamata = '" + SIDTipoChiamata.ToString + "'"
        WhereSqlQuery3 += "  and VWElencoChiamateAssegnateAMe.AnnoRiferimento = " + AnnoRiferimento.ToString
        WhereSqlQuery3 += "  and VWElencoChiamateAssegnateAMe.NumeroChiamata = " + NumeroChiamata.ToString

        ' -------------------------------------------------------
        ' | Carica i dati nello Datagridview.                   |
        ' -------------------------------------------------------
        If FormElencoChiamate351.ShowNoDialogConDati(NomeServer,
                                                     NomeDatabase,
                                                     ChiaviRegistro_public.ConnectionTimeOut,
                                                     VersioneDatabase,
                                                     ReportDataHelpDesk,
                                                     FromSqlQuery1,
                                                     JoinSqlQuery1,
                                                     WhereSqlQuery1,
                                                     FromSqlQuery2,
                                                     JoinSqlQuery2,
                                                     WhereSqlQuery2,
                                                     FromSqlQuery3,
                                                     JoinSqlQuery3,
                                                     WhereSqlQuery3,
                                                     TipoChiamateVisualizzate,
                                                     ProgressBarCaricamentoDati,
                                                     TitoloFinestra1,
                                                     PuntatoreStruttura,
                                                     CaricamentoDaPuntatore) Then

            ' ---------------------------------------------------
            ' | I dati scaricati vengono aggiunti alla tabella. |
            ' ---------------------------------------------------
            Application.DoEvents()
            ' Entered only when the form accepted the data; the main window shows the wait cursor
            ' while the load call is running.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' Loads the rows into the grid of FormElencoChiamateEreditato351 after the form has
            ' its queries.
            FormElencoChiamate351.CaricaTabellaStoricoChiamateAsincrona()
            ' Activates the new child window inside the main MDI frame.
            FormElencoChiamate351.Focus()
            ' Restores the default cursor once the load call has returned.
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Shows one workstation identified by organization and SIDPostazione, using
    ''' FormElencoPostazioniEreditato250. Unlike the other routines it makes the caller's form
    ''' FinestraChiamante the MdiParent, while the cursor it changes is still that of
    ''' FinestraMDIMain_global. VersioneDatabase is received but not used in building the queries or
    ''' in the call to the form.
    ''' </summary>
    Public Sub MostraOggettoPostazione250(NomeServer As String, NomeDatabase As String, VersioneDatabase As Version, SIDOrganizzazione As Guid, SIDPostazione As Guid,
                                                 ByRef FinestraChiamante As Form, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        '================================================================================
        '= Visualizza il dettaglio di un computer pre 3.0                               =
        '================================================================================

        Dim SearchSqlQuery1 As String = ""
        ' Despite the names, SearchSqlQuery1 holds the detail query and SearchSqlQuery2 holds the
        ' count query; the form receives them in the order count first, detail second.
        Dim SearchSqlQuery2 As String = ""

        ' -----------------------------------------------------------------
        ' | Prepara le query.                                             |
        ' -----------------------------------------------------------------
        SearchSqlQuery1 = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
        ' SIDArea, SIDSito, SIDBuilding, SIDPiano and SIDRoom are returned with the workstation so
        ' the form has the full location chain of the record, not only its own key.
        SearchSqlQuery1 += " SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione,"
        ' The last modifying operator is returned as a login name through suser_sname, aliased
        ' LoginOperatoreModifica.
        SearchSqlQuery1 += " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
        SearchSqlQuery1 += " DataModifica, EMail, Telefono"
        SearchSqlQuery1 += " from Postazioni"
        ' Both keys are Guids written in hyphenated text form inside single quotes, so the filter
        ' compares against string literals.
        SearchSqlQuery1 += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        SearchSqlQuery1 += "   and SIDPostazione = '" + SIDPostazione.ToString + "'"
        ' The order by only matters if more than one row matches the two keys; with a single match
        ' it has no effect on the result.
        SearchSqlQuery1 += " order by DescrizionePostazione"


        ' Count over the same table and the same two filters as the detail query, so NumeroRecord
        ' matches the number of detail rows.
        SearchSqlQuery2 = "Select count(*) as NumeroRecord"
        SearchSqlQuery2 += " from Postazioni"
        SearchSqlQuery2 += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        SearchSqlQuery2 += "   and SIDPostazione = '" + SIDPostazione.ToString + "'"

        ' -----------------------------------------------------------------
        ' | Dichiara la form.                                             |
        ' -----------------------------------------------------------------
        Dim FinestraElencoPostazioni As New FormElencoPostazioniEreditato250


        ' -----------------------------------------------------------------
        ' | Imposta la finestra chiamante.                                |
        ' -----------------------------------------------------------------
        FinestraElencoPostazioni.MdiParent = FinestraChiamante

        ' -----------------------------------------------------------------
        ' | Visualizza la finestra e carica i dati.                       |
        ' -----------------------------------------------------------------
        If FinestraElencoPostazioni.ShowNoDialogConDati(
                                    NomeServer,
                                    NomeDatabase,
                                    ChiaviRegistro_public.ConnectionTimeOut,
                                    SearchSqlQuery2,
                                    SearchSqlQuery1,
                                    ProgressBarCaricamentoDati,
                                    My.Resources.Elenco_postazioni,
                                    Asset1,
                                    True
                                                        ) Then

            ' ----------------------------------------------------------
            ' | I dati sono copiati nelle tabelle dall'oggetto dataset |
            ' ----------------------------------------------------------

            Application.DoEvents()

            ' Reached only when ShowNoDialogConDati returns True after receiving the count query,
            ' the detail query, the progress bar, the title from resources, Asset1 and True;
            ' Application.DoEvents runs first so pending messages are handled before the cursor
            ' changes.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            ' Fills the workstation table of the form only after it has accepted the queries and
            ' the connection data.
            FinestraElencoPostazioni.CaricaTabellaPostazioniAsincrona()

            ' Activates the new workstation window among the children of its MDI parent.
            FinestraElencoPostazioni.Focus()

            ' Resets the main window cursor as soon as the load call returns.
            FinestraMDIMain_global.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Shows one workstation using FormElencoPostazioniEreditato300 and always makes
    ''' FinestraMDIMain_global the MdiParent, so FinestraChiamante is received but not used here.
    ''' The detail query returns more columns than in MostraOggettoPostazione250, while the count
    ''' query and the filters are the same.
    ''' </summary>
    Public Sub MostraOggettoPostazione300(NomeServer As String, NomeDatabase As String, VersioneDatabase As Version, SIDOrganizzazione As Guid, SIDPostazione As Guid,
                                                 ByRef FinestraChiamante As Form, ByRef Asset1 As Asset, ByRef ProgressBarCaricamentoDati As ProgressBar)

        '================================================================================
        '= Visualizza il dettaglio di un computer da 3.0 in poi                         =
        '================================================================================

        Dim SearchSqlQuery1 As String = ""
        ' As in MostraOggettoPostazione250, SearchSqlQuery1 is the detail query and
        ' SearchSqlQuery2 the count; the count is passed to the form first.
        Dim SearchSqlQuery2 As String = ""

        ' -----------------------------------------------------------------
        ' | Prepara le query.                                             |
        ' -----------------------------------------------------------------
        SearchSqlQuery1 = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
        SearchSqlQuery1 += " SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione,"
        SearchSqlQuery1 += " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
        ' The associated domain user is returned as a login name through suser_sname, but this
        ' expression carries no alias, unlike the other suser_sname columns, so the result column
        ' has no name of its own.
        SearchSqlQuery1 += " DataModifica, suser_sname(SIDUtenteDominioAssociato),"
        ' NotePostazione is selected here in addition to the columns of
        ' MostraOggettoPostazione250.
        SearchSqlQuery1 += " EMail, Telefono, NotePostazione"
        SearchSqlQuery1 += " from Postazioni"
        SearchSqlQuery1 += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        SearchSqlQuery1 += "   and SIDPostazione = '" + SIDPostazione.ToString + "'"
        SearchSqlQuery1 += " order by DescrizionePostazione"


        ' Count query over Postazioni with the same two key filters as the detail query; the two
        ' where clauses must stay identical so the count matches the detail rows.
        SearchSqlQuery2 = "Select count(*) as NumeroRecord"
        SearchSqlQuery2 += " from Postazioni"
        SearchSqlQuery2 += " where SIDOrganizzazione = '" + SIDOrganizzazione.ToString + "'"
        SearchSqlQuery2 += "   and SIDPostazione = '" + SIDPostazione.ToString + "'"

        ' -----------------------------------------------------------------
        ' | Dichiara la form.                                             |
        ' -----------------------------------------------------------------
        Dim FinestraElencoPostazioni As New FormElencoPostazioniEreditato300


        ' -----------------------------------------------------------------
        ' | Imposta la finestra principale come MdiParent.                |
        ' -----------------------------------------------------------------
        FinestraElencoPostazioni.MdiParent = FinestraMDIMain_global

        ' -----------------------------------------------------------------
        ' | Visualizza la finestra e carica i dati.                       |
        ' -----------------------------------------------------------------
        If FinestraElencoPostazioni.ShowNoDialogConDati(
                                                NomeServer,
                                                NomeDatabase,
                                                ChiaviRegistro_public.ConnectionTimeOut,
                                                SearchSqlQuery2,
                                                SearchSqlQuery1,
                                                ProgressBarCaricamentoDati,
                                                My.Resources.Elenco_postazioni,
                                                Asset1,
                                                True
                                                       ) Then

            ' ----------------------------------------------------------
            ' | I dati sono copiati nelle tabelle dall'oggetto dataset |
            ' ----------------------------------------------------------

            Application.DoEvents()

            ' Entered only when ShowNoDialogConDati returns True; the wait cursor is set on the
            ' main window after Application.DoEvents has handled pending messages.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

            ' Loads the workstation rows into the form once it holds the queries, the connection
            ' data and Asset1.
            FinestraElencoPostazioni.CaricaTabellaPostazioniAsincrona()

            ' Brings the new workstation window to the front inside the main MDI frame.
            FinestraElencoPostazioni.Focus()

            ' Restores the default cursor right after the load call returns.
            FinestraMDIMain_global.Cursor = Cursors.Default

        End If
    End Sub

End Module
