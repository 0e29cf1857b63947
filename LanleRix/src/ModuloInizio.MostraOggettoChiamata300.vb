' Builds six SQL text commands for a single call, identified by organization, reference year and
' call number, and opens a call-list child window that runs them. The commands come in three
' pairs. Each pair has a full detail query and a count query, and the pairs read from the
' StoricoChiamate table, the VWStoricoChiamateNonAssegnateEAssegnateAMe view and the
' VWStoricoChiamateAssegnateAMe view. All six strings go to
' FormElencoChiamateEreditato300.ShowNoDialogConDati, together with the connection settings and
' the ConnectionTimeOut value from ChiaviRegistro_public. Only when that call returns True does
' the method start the form's table load, with the main MDI window's cursor set to wait around it.
Partial Module ModuloInizio


    ''' <summary>
    ''' Every filter value goes into the SQL by string concatenation, never as a parameter.
    ''' SIDOrganizzazione becomes a quoted literal, while AnnoRiferimento and NumeroChiamata go in
    ''' as bare numbers. The method does not query the database itself; NomeServer, NomeDatabase and
    ''' VersioneDatabase pass through unchanged to the form. ProgressBarCaricamentoDati is taken
    ''' ByRef only to hand it on to ShowNoDialogConDati, so the form can report loading progress on
    ''' the caller's bar.
    ''' </summary>
    Public Sub MostraOggettoChiamata300(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                        ByVal VersioneDatabase As Version, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal AnnoRiferimento As Short, _
                                        ByVal NumeroChiamata As Integer, _
                                        ByRef ProgressBarCaricamentoDati As ProgressBar)
        ' All six command strings start empty and are each fully overwritten below. None is read
        ' before its assignment, so the empty initial value never reaches the form.
        Dim ComandoSchedaLavoroAperto As String = ""
        Dim ComandoSchedaLavoroApertoBis As String = ""
        Dim ComandoSchedaLavoroNonAssegnata As String = ""
        Dim ComandoSchedaLavoroNonAssegnataBis As String = ""
        Dim ComandoSchedaLavoroAssegnata As String = ""
        Dim ComandoSchedaLavoroAssegnataBis As String = ""

        ' The first detail query reads the call's row straight from StoricoChiamate. Each operator
        ' SID column goes through the SQL Server built-in suser_sname, which turns a security
        ' identifier into a login name. The result columns therefore carry Login… aliases instead
        ' of the raw SIDs. Keep this column list and its aliases identical to the two view queries
        ' below, since the form receives all three as interchangeable sources.
        ComandoSchedaLavoroAperto = "Select StoricoChiamate.SIDOrganizzazione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.AnnoRiferimento, "
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NumeroChiamata,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDHardware,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NomeContatto,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.TelefonoContatto,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.EmailContatto,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDContratto,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDPriorità,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDCopertura,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.DataApertura,"
        ' The alias LoginOperatoreApertura, not the SID column name, is what the result set
        ' exposes. Code that reads the row by column name must use the alias.
        ComandoSchedaLavoroAperto &= " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDGuasto,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NoteGuasto,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDGruppoSupporto,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.DataAssegnazione,"
        ComandoSchedaLavoroAperto &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        ComandoSchedaLavoroAperto &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.DataSospensione,"
        ComandoSchedaLavoroAperto &= " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDSospensione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NoteSospensione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.DataChiusura,"
        ComandoSchedaLavoroAperto &= " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDRiparazione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NoteRiparazione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDFlag1,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NoteFlag1,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDFlag2,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NoteFlag2,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.SIDFlag3,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NoteFlag3,"
        ComandoSchedaLavoroAperto &= " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.DataModifica,"
        ' Three server-side scalar functions add computed columns per row. DataResponseLimite and
        ' DataFixLimite take the call key plus contract, coverage, priority, hardware and opening
        ' date. MinutiSospensioneTotali takes the call key only. Changing the argument list here
        ' means changing the function signatures in the database as well.
        ComandoSchedaLavoroAperto &= " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.AnnoRiferimento,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NumeroChiamata,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDContratto,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDCopertura,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDPriorità,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDHardware,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.DataApertura) as DataResponseLimite,"
        ComandoSchedaLavoroAperto &= " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.AnnoRiferimento,"
        ComandoSchedaLavoroAperto &= " StoricoChiamate.NumeroChiamata,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDContratto,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDCopertura,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDPriorità,"
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.SIDHardware,"
        ' This fragment ends without a trailing comma, and the next fragment supplies it with a
        ' leading ",". When reordering or inserting columns, make sure exactly one comma separates
        ' DataFixLimite from the following expression.
        ComandoSchedaLavoroAperto &= "   StoricoChiamate.DataApertura) as DataFixLimite"
        ComandoSchedaLavoroAperto &= "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
        ComandoSchedaLavoroAperto &= "  StoricoChiamate.AnnoRiferimento,"
        ComandoSchedaLavoroAperto &= "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
        ' The inner join to Organizzazioni adds no selected columns and acts only as a filter. A
        ' call whose SIDOrganizzazione has no matching Organizzazioni row returns zero rows, in
        ' both this query and its count twin.
        ComandoSchedaLavoroAperto &= " from StoricoChiamate"
        ComandoSchedaLavoroAperto &= " inner join Organizzazioni"
        ComandoSchedaLavoroAperto &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' Guid.ToString uses the standard hyphenated 32-hex-digit format, placed between single
        ' quotes so SQL Server compares it as a uniqueidentifier literal. The two numeric filters
        ' are unquoted. For example, AnnoRiferimento = 5 and NumeroChiamata = 17 append " and
        ' StoricoChiamate.AnnoRiferimento = 5 and StoricoChiamate.NumeroChiamata = 17". Note the
        ' leading spaces on each fragment; they keep the keywords separated.
        ComandoSchedaLavoroAperto &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoSchedaLavoroAperto &= "   and StoricoChiamate.AnnoRiferimento = " & AnnoRiferimento.ToString
        ComandoSchedaLavoroAperto &= "   and StoricoChiamate.NumeroChiamata = " & NumeroChiamata.ToString


        ' The count query repeats exactly the from, join and where clauses of the detail query
        ' above, so NumeroRecord equals the number of rows the detail query would return: normally
        ' 0 or 1 for one call key. If you edit one where clause, edit its twin the same way, or
        ' the count and the detail rows will disagree.
        ComandoSchedaLavoroApertoBis = "Select count(*) as NumeroRecord"
        ComandoSchedaLavoroApertoBis &= " from StoricoChiamate"
        ComandoSchedaLavoroApertoBis &= " inner join Organizzazioni"
        ComandoSchedaLavoroApertoBis &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandoSchedaLavoroApertoBis &= " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoSchedaLavoroApertoBis &= "   and StoricoChiamate.AnnoRiferimento = " & AnnoRiferimento.ToString
        ComandoSchedaLavoroApertoBis &= "   and StoricoChiamate.NumeroChiamata = " & NumeroChiamata.ToString


        ' The second pair uses the same column list against
        ' VWStoricoChiamateNonAssegnateEAssegnateAMe. "Select" & " VW…" simply yields "Select
        ' VW…", and the space comes from the second literal. Because the view's own filtering is
        ' defined in the database, this query can return zero rows for a call that the
        ' StoricoChiamate query finds.
        ComandoSchedaLavoroNonAssegnata = "Select" & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento, "
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.EmailContatto,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
        ComandoSchedaLavoroNonAssegnata &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
        ComandoSchedaLavoroNonAssegnata &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        ComandoSchedaLavoroNonAssegnata &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
        ComandoSchedaLavoroNonAssegnata &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
        ComandoSchedaLavoroNonAssegnata &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
        ComandoSchedaLavoroNonAssegnata &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
        ' The same three scalar functions are called with the view's columns. The view must
        ' therefore expose every column passed here (contract, coverage, priority, hardware,
        ' opening date), or the query fails at execution.
        ComandoSchedaLavoroNonAssegnata &= " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
        ComandoSchedaLavoroNonAssegnata &= " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        ComandoSchedaLavoroNonAssegnata &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        ComandoSchedaLavoroNonAssegnata &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
        ComandoSchedaLavoroNonAssegnata &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroNonAssegnata &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        ComandoSchedaLavoroNonAssegnata &= "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        ' Every column reference in this query is qualified with the view name. Renaming the view
        ' means replacing the name in every fragment of both this query and its count twin.
        ComandoSchedaLavoroNonAssegnata &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        ComandoSchedaLavoroNonAssegnata &= " inner join Organizzazioni"
        ComandoSchedaLavoroNonAssegnata &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandoSchedaLavoroNonAssegnata &= " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoSchedaLavoroNonAssegnata &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        ComandoSchedaLavoroNonAssegnata &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString

        ' The count twin for the second source mirrors the from, join and where clauses of the
        ' query just above. NumeroRecord is the alias here too, so the form can read all three
        ' counts the same way.
        ComandoSchedaLavoroNonAssegnataBis = "Select count(*) as NumeroRecord"
        ComandoSchedaLavoroNonAssegnataBis &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        ComandoSchedaLavoroNonAssegnataBis &= " inner join Organizzazioni"
        ComandoSchedaLavoroNonAssegnataBis &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandoSchedaLavoroNonAssegnataBis &= " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoSchedaLavoroNonAssegnataBis &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        ComandoSchedaLavoroNonAssegnataBis &= "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString


        ' The third pair targets VWStoricoChiamateAssegnateAMe with the same columns, computed
        ' functions and filters. Apart from the source name, the text is identical to the first
        ' two detail queries, including the comma placement before dbo.FNSuspensionTotalTime.
        ComandoSchedaLavoroAssegnata = "Select" & " VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento, "
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDHardware,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NomeContatto,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.EmailContatto,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDContratto,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.DataApertura,"
        ComandoSchedaLavoroAssegnata &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
        ComandoSchedaLavoroAssegnata &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        ComandoSchedaLavoroAssegnata &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.DataSospensione,"
        ComandoSchedaLavoroAssegnata &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.DataChiusura,"
        ComandoSchedaLavoroAssegnata &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
        ComandoSchedaLavoroAssegnata &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.DataModifica,"
        ComandoSchedaLavoroAssegnata &= " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
        ComandoSchedaLavoroAssegnata &= " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        ComandoSchedaLavoroAssegnata &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        ' As in the other two detail queries, the comma after DataFixLimite is carried by the next
        ' fragment's leading ",".
        ComandoSchedaLavoroAssegnata &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
        ComandoSchedaLavoroAssegnata &= "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        ComandoSchedaLavoroAssegnata &= "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        ComandoSchedaLavoroAssegnata &= "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
        ComandoSchedaLavoroAssegnata &= " from VWStoricoChiamateAssegnateAMe"
        ComandoSchedaLavoroAssegnata &= " inner join Organizzazioni"
        ComandoSchedaLavoroAssegnata &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ' The same call-key filter is applied to the third source. The Guid is quoted, and the
        ' year and number are appended bare.
        ComandoSchedaLavoroAssegnata &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoSchedaLavoroAssegnata &= "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        ComandoSchedaLavoroAssegnata &= "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString


        ' The last count query mirrors the third detail query's from, join and where clauses. With
        ' it, all six strings are complete before the form is created.
        ComandoSchedaLavoroAssegnataBis = "Select count(*) as NumeroRecord"
        ComandoSchedaLavoroAssegnataBis &= " from VWStoricoChiamateAssegnateAMe"
        ComandoSchedaLavoroAssegnataBis &= " inner join Organizzazioni"
        ComandoSchedaLavoroAssegnataBis &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        ComandoSchedaLavoroAssegnataBis &= " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        ComandoSchedaLavoroAssegnataBis &= "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        ComandoSchedaLavoroAssegnataBis &= "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString
        ' A new form instance is created on every call, so repeated calls open separate windows.
        ' MdiParent must be set before the form is shown, so that it opens as a child of the
        ' shared main window FinestraMDIMain_global instead of as a top-level window.
        Dim FormChiamate300 As New FormElencoChiamateEreditato300
        FormChiamate300.MdiParent = FinestraMDIMain_global
        ' Argument order matters. The three count queries come first, then the three detail
        ' queries, each in the order open, not-assigned, assigned. They are followed by the list
        ' type CHIAMATE_APERTE, the caller's progress bar, the Elenco_ticket resource and a True
        ' flag. Swapping any two command strings would pair a count with the wrong detail query. A
        ' False result skips every step below, so no load is started and the cursor is never
        ' changed.
        If FormChiamate300.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, _
                                            ComandoSchedaLavoroApertoBis, ComandoSchedaLavoroNonAssegnataBis, ComandoSchedaLavoroAssegnataBis, _
                                            ComandoSchedaLavoroAperto, ComandoSchedaLavoroNonAssegnata, ComandoSchedaLavoroAssegnata, _
                                            TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, My.Resources.Elenco_ticket, True) Then
            ' DoEvents processes pending window messages, such as painting the newly shown child
            ' form, before the main window switches to the wait cursor.
            Application.DoEvents()
            ' The wait cursor is set on the main MDI window, not on the child form, so it shows
            ' across the whole application frame while the load call runs.
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' The table load runs only after ShowNoDialogConDati has returned True, so the form
            ' already holds the command strings and connection settings it was given. The cursor
            ' is restored as soon as this call returns; whether the rows are present by then
            ' depends on how this method completes its work.
            FormChiamate300.CaricaTabellaStoricoChiamateAsincrona()
            ' Focus is given to the new child form after the load call, so keyboard input goes to
            ' the call list rather than to whatever window was active before.
            FormChiamate300.Focus()

            ' The default cursor is restored only on this normal path. There is no Try/Finally, so
            ' an exception thrown by the load or Focus call leaves the wait cursor on the main
            ' window and propagates to the caller.
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If
    End Sub
End Module
