' Holds program-wide state set during startup and read elsewhere, and opens the details of a
' single support call in a new child window of the main window. MostraOggettoChiamata250 builds
' six SQL strings for one call, identified by organization, year and call number. It passes them,
' with the registry connection timeout, to a FormElencoChiamateEreditato250 child and, only if
' that form reports success, starts its table load under a wait cursor. The method reads
' FinestraMDIMain_global and ChiaviRegistro_public, so both must be assigned before it runs. The
' other fields are shared values whose defaults hold until code assigns them.
Imports System.Windows.Forms
Imports System.Drawing

Imports LanleRix.Forms
Imports LanleRix.ModuliComuni.ModuloDB
Imports LanleRix.ModuliComuni.ModuloStringhe


Partial Module ModuloInizio

    ''' <summary>
    ''' Parent of every child form opened here and the window whose cursor is switched during
    ''' loading; MostraOggettoChiamata250 dereferences it, so it must not be Nothing when that
    ''' method runs.
    ''' </summary>
    Public FinestraMDIMain_global As FormMDIMain
  
    ''' <summary>
    ''' Source of ConnectionTimeOut for the call-detail queries; it is read on each call of
    ''' MostraOggettoChiamata250, so a changed value applies to windows opened afterwards, and it
    ''' must be assigned before that method runs.
    ''' </summary>
    Public ChiaviRegistro_public As LanleRix.Registry.ChiaviRegistro

    ''' <summary>
    ''' The 15 remote-control entries of HKCU\Software\GarbeVo\RemoteControl, as ChiaviRegistro_public
    ''' holds them after the main window's Load has read them.
    ''' </summary>
    Public ArrayControlliRemoti_public As LanleRix.ModuliComuni.OggettoControlloRemoto()

    ''' <summary>
    ''' Update address from HKLM GarbeVo\LanleRixNet (PercorsoAggiornamenti), read at start.
    ''' </summary>
    Public PercorsoAggiornamentiAutomatici_global As String = ""

    ''' <summary>
    ''' Version of the newest LanleRixDatabase assembly shipped beside the program; 0.0.0.0 when none.
    ''' </summary>
    Public VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public As New System.Version(0, 0, 0, 0)

    ''' <summary>
    ''' Connection values the help commands hand to ModuliComuni: Lanrotro is the connection timeout.
    ''' </summary>
    Public Structure TipoConnessione
        ''' <summary>
        ''' Short, so it holds values from -32768 to 32767; as a structure field it reads 0 until
        ''' assigned.
        ''' </summary>
        Public Lanrotro As Short
    End Structure
    ''' <summary>
    ''' Declared without an initializer, so it starts zero-filled; being a structure, copying it
    ''' into another variable copies the value, and changing the copy leaves this one unchanged. The
    ''' detail method below takes its timeout from ChiaviRegistro_public, not from here.
    ''' </summary>
    Public TipoConnessione_public As TipoConnessione

#Region "CHIAMATE"

#Region "Mostra Oggetto Chiamata"
    ''' <summary>
    ''' Metodo coinvolto nell'apertura dei dettagli delle chiamate per la versione 250
    ''' </summary>    
    Public Sub MostraOggettoChiamata250(ByVal NomeServer As String, ByVal NomeDatabase As String, VersioneDatabase As System.Version, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32, ByRef ProgressBarCaricamentoDati As ProgressBar)
        ' Each of the six strings is overwritten by a plain assignment before any append, so these
        ' empty starting values never reach a query.
        Dim SQL_Dati As String = ""
        Dim SQL_ConteggioNumeroRecord As String = ""
        Dim SQL_DatiNonAssegnateEAssegnateAMe As String = ""
        Dim SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe As String = ""
        Dim SQL_DatiAssegnateAMe As String = ""
        Dim SQL_ConteggioNumeroRecordAssegnateAMe As String = ""

        ' Each fragment starts with a space, so appending never fuses tokens: "...as
        ' DataFixLimite" plus " from StoricoChiamate" gives "...as DataFixLimite from
        ' StoricoChiamate".
        SQL_Dati = "Select StoricoChiamate.SIDOrganizzazione,"
        SQL_Dati += " StoricoChiamate.AnnoRiferimento, "
        SQL_Dati += " StoricoChiamate.NumeroChiamata,"
        SQL_Dati += " StoricoChiamate.SIDHardware,"
        SQL_Dati += " StoricoChiamate.NomeContatto,"
        SQL_Dati += " StoricoChiamate.TelefonoContatto,"
        SQL_Dati += " StoricoChiamate.EmailContatto,"
        SQL_Dati += " StoricoChiamate.SIDContratto,"
        SQL_Dati += " StoricoChiamate.SIDPriorità,"
        SQL_Dati += " StoricoChiamate.SIDCopertura,"
        SQL_Dati += " StoricoChiamate.DataApertura,"
        ' suser_sname is the SQL Server built-in that turns a stored security identifier into a
        ' login name; the six operator SIDs come back only as login names under the Login...
        ' aliases, never as raw values.
        SQL_Dati += " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SQL_Dati += " StoricoChiamate.SIDGuasto,"
        SQL_Dati += " StoricoChiamate.NoteGuasto,"
        SQL_Dati += " StoricoChiamate.SIDGruppoSupporto,"
        SQL_Dati += " StoricoChiamate.DataAssegnazione,"
        SQL_Dati += " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SQL_Dati += " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SQL_Dati += " StoricoChiamate.DataSospensione,"
        SQL_Dati += " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SQL_Dati += " StoricoChiamate.SIDSospensione,"
        SQL_Dati += " StoricoChiamate.NoteSospensione,"
        SQL_Dati += " StoricoChiamate.DataChiusura,"
        SQL_Dati += " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SQL_Dati += " StoricoChiamate.SIDRiparazione,"
        SQL_Dati += " StoricoChiamate.NoteRiparazione,"
        SQL_Dati += " StoricoChiamate.SIDFlag1,"
        SQL_Dati += " StoricoChiamate.NoteFlag1,"
        SQL_Dati += " StoricoChiamate.SIDFlag2,"
        SQL_Dati += " StoricoChiamate.NoteFlag2,"
        SQL_Dati += " StoricoChiamate.SIDFlag3,"
        SQL_Dati += " StoricoChiamate.NoteFlag3,"
        SQL_Dati += " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SQL_Dati += " StoricoChiamate.DataModifica,"
        ' Scalar function the server evaluates for each returned row, from six columns of that
        ' row: organization, contract, coverage, priority, hardware and opening date. Its result
        ' arrives as DataResponseLimite, and FNDateFixLimit below takes the same six arguments in
        ' the same order.
        SQL_Dati += " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
        SQL_Dati += "   StoricoChiamate.SIDContratto,"
        SQL_Dati += "   StoricoChiamate.SIDCopertura,"
        SQL_Dati += "   StoricoChiamate.SIDPriorità,"
        SQL_Dati += "   StoricoChiamate.SIDHardware,"
        SQL_Dati += "   StoricoChiamate.DataApertura) as DataResponseLimite,"
        SQL_Dati += " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
        SQL_Dati += "   StoricoChiamate.SIDContratto,"
        SQL_Dati += "   StoricoChiamate.SIDCopertura,"
        SQL_Dati += "   StoricoChiamate.SIDPriorità,"
        SQL_Dati += "   StoricoChiamate.SIDHardware,"
        ' Last select item, so it has no trailing comma; a column added after it needs a comma
        ' appended here.
        SQL_Dati += "   StoricoChiamate.DataApertura) as DataFixLimite"
        SQL_Dati += " from StoricoChiamate"

        ' No column from Organizzazioni is selected, so the join only filters: a call whose
        ' SIDOrganizzazione has no row in Organizzazioni returns nothing, and its count is 0.
        SQL_Dati += " inner join Organizzazioni"
        SQL_Dati += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        ' The Guid is written in its default hyphenated 36-character form inside single quotes,
        ' and the two integers as bare digits. For NumeroChiamata 57 the last line becomes "   and
        ' StoricoChiamate.NumeroChiamata = 57". The leading spaces keep each condition apart from
        ' the text before it.
        SQL_Dati += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQL_Dati += "   and StoricoChiamate.AnnoRiferimento = " & AnnoRiferimento.ToString
        SQL_Dati += "   and StoricoChiamate.NumeroChiamata = " & NumeroChiamata.ToString

        ' Mirrors the data query's from, join and where exactly, so the count it returns equals
        ' the number of rows that query yields; a change to one filter has to be made in its twin
        ' as well.
        SQL_ConteggioNumeroRecord = "Select count(*) as NumeroRecord"
        SQL_ConteggioNumeroRecord += " from StoricoChiamate"

        SQL_ConteggioNumeroRecord += " inner join Organizzazioni"
        SQL_ConteggioNumeroRecord += "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        SQL_ConteggioNumeroRecord += " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQL_ConteggioNumeroRecord += "   and StoricoChiamate.AnnoRiferimento = " & AnnoRiferimento.ToString
        SQL_ConteggioNumeroRecord += "   and StoricoChiamate.NumeroChiamata = " & NumeroChiamata.ToString

        ' Same column list and aliases as the StoricoChiamate query, read from a view instead, so
        ' all three data queries produce result sets with identical column names and order.
        SQL_DatiNonAssegnateEAssegnateAMe = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento, "
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.EmailContatto,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
        ' In the views too, operator SIDs pass through suser_sname, so every result set carries
        ' login names under the same aliases.
        SQL_DatiNonAssegnateEAssegnateAMe += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
        SQL_DatiNonAssegnateEAssegnateAMe += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
        SQL_DatiNonAssegnateEAssegnateAMe += " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SQL_DatiNonAssegnateEAssegnateAMe += " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
        SQL_DatiNonAssegnateEAssegnateAMe += " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
        SQL_DatiNonAssegnateEAssegnateAMe += " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SQL_DatiNonAssegnateEAssegnateAMe += "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
        SQL_DatiNonAssegnateEAssegnateAMe += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"

        SQL_DatiNonAssegnateEAssegnateAMe += " inner join Organizzazioni"
        SQL_DatiNonAssegnateEAssegnateAMe += "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        SQL_DatiNonAssegnateEAssegnateAMe += " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQL_DatiNonAssegnateEAssegnateAMe += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        SQL_DatiNonAssegnateEAssegnateAMe += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString

        ' Count twin of the view query above, with the same from, join and where.
        SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe = "Select count(*) as NumeroRecord"
        SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"

        SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe += " inner join Organizzazioni"
        SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe += "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe += " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe += "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString

        ' Third source, another view, again with the identical column list, join and filter; the
        ' three sources differ only in the table or view named.
        SQL_DatiAssegnateAMe = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.AnnoRiferimento, "
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NomeContatto,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.EmailContatto,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.DataApertura,"
        SQL_DatiAssegnateAMe += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
        SQL_DatiAssegnateAMe += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SQL_DatiAssegnateAMe += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.DataSospensione,"
        SQL_DatiAssegnateAMe += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.DataChiusura,"
        SQL_DatiAssegnateAMe += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
        SQL_DatiAssegnateAMe += " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SQL_DatiAssegnateAMe += " VWStoricoChiamateAssegnateAMe.DataModifica,"
        SQL_DatiAssegnateAMe += " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
        SQL_DatiAssegnateAMe += " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SQL_DatiAssegnateAMe += "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
        SQL_DatiAssegnateAMe += " from VWStoricoChiamateAssegnateAMe"

        SQL_DatiAssegnateAMe += " inner join Organizzazioni"
        SQL_DatiAssegnateAMe += "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        SQL_DatiAssegnateAMe += " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQL_DatiAssegnateAMe += "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        SQL_DatiAssegnateAMe += "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString

        ' Count twin for the third source, kept in step with its data query.
        SQL_ConteggioNumeroRecordAssegnateAMe = "Select count(*) as NumeroRecord"
        SQL_ConteggioNumeroRecordAssegnateAMe += " from VWStoricoChiamateAssegnateAMe"

        SQL_ConteggioNumeroRecordAssegnateAMe += " inner join Organizzazioni"
        SQL_ConteggioNumeroRecordAssegnateAMe += "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

        SQL_ConteggioNumeroRecordAssegnateAMe += " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQL_ConteggioNumeroRecordAssegnateAMe += "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento.ToString
        SQL_ConteggioNumeroRecordAssegnateAMe += "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & NumeroChiamata.ToString

        ' A new child form is created on every call, so opening the same call twice shows two
        ' windows; setting MdiParent before showing keeps it inside the main window.
        Dim M As New FormElencoChiamateEreditato250
        M.MdiParent = FinestraMDIMain_global

        ' The three count queries and the three data queries are passed in the same source order
        ' (table, first view, second view), with the timeout taken from ChiaviRegistro_public.
        ' When this returns False nothing below runs: no wait cursor, no load and no focus change.
        If M.ShowNoDialogConDati(NomeServer, NomeDatabase, ChiaviRegistro_public.ConnectionTimeOut, VersioneDatabase, SQL_ConteggioNumeroRecord, SQL_ConteggioNumeroRecordNonAssegnateEAssegnateAMe, SQL_ConteggioNumeroRecordAssegnateAMe, SQL_Dati, SQL_DatiNonAssegnateEAssegnateAMe, SQL_DatiAssegnateAMe, TipoElencoChiamate.CHIAMATE_APERTE, ProgressBarCaricamentoDati, My.Resources.Resources.Elenco_ticket, True) Then
            ' Processes pending window messages, such as painting the newly shown child, before
            ' the cursor is switched and loading begins.
            System.Windows.Forms.Application.DoEvents()
            FinestraMDIMain_global.Cursor = Cursors.WaitCursor 'evitano che l'utente clickHando torni alla finestra parent o modifichi le caratteristiche del form
            ' The wait cursor covers only the time until this call returns, since it is reset
            ' right after Focus.
            M.CaricaTabellaStoricoChiamateAsincrona()
            ' Gives the new child the input focus once loading has been started.
            M.Focus()

            ' Reached only when both calls above return normally.
            FinestraMDIMain_global.Cursor = Cursors.Default
        End If
    End Sub
#End Region

#End Region

End Module
