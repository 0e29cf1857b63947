' Builds the SchemaOggettoDataBase record for one schema 2.5 object code: the object type, name,
' per-slot SQL scripts, grant text, drop text, creation version and assembly data. Most codes are
' answered inside one Select Case from literal T-SQL. In those branches slot 0 holds the CREATE
' statement, and ten tables also carry a slot-9 script that rebuilds them into a new layout while
' copying their rows. Codes in two numeric ranges are instead mapped through
' CodiceEquivalenteSchema30 and read field by field from a freshly built OggettiDatabase30. The
' role names, the slot array sized from VersioneSchema_internal.Build and the final constructor
' call are shared by every branch, and nothing survives between calls.
Partial Public Class Schema25

#Region "Tipo Schema Oggetto"
    ''' <summary>
    ''' Returns the description of one schema 2.5 object: its type, its name, the per-slot scripts
    ''' (slot 0 holds the CREATE statement), the grant script, the drop script and the assembly file
    ''' data. Nothing is cached; every call builds its result again from literals or from the schema
    ''' 3.0 table.
    ''' </summary>
    Public Function OggettoDataBase(ByVal CodiceOggettoCorrente As CodiceOggetto25) As SchemaOggettoDataBase

        Dim I As Integer
        ' Holds the schema 3.0 code returned by CodiceEquivalenteSchema30 for the current 2.5
        ' code. Only the two numeric-range branches assign and read it. Every field those branches
        ' return is fetched from OggettiDatabaseSchema with this one value, so a single mapping
        ' decides the type, name, version, scripts, grant and drop together. A wrong mapping
        ' therefore changes all of them at once, and no field is cross-checked against the 2.5
        ' code.
        Dim CodiceEquivalente As CodiceOggetto30
        ' Indexed with a CodiceOggetto30 value. The numeric-range branches never keep the returned
        ' entry in a local. They index the table once per field: four reads for type, name and the
        ' two versions, ten reads in the slot loop and four for grant, drop and assembly data.
        ' That is eighteen index operations per call for those codes, each going through the same
        ' indexer again.
        Dim OggettiDatabaseSchema As OggettiDatabase30
        ' No start value is set, so the enum default is returned when no branch matches. Every
        ' matching branch assigns it first. The literal table branches and the markers
        ' A_PrimaTabella and Z_UltimaTabella use TABELLA. A_PrimaView, the five named views and
        ' SPCostoCreaOModifica use VIEW. The two upgrade entries use SCRIPT, and the numeric
        ' ranges copy the type stored in the schema 3.0 entry.
        Dim TipoOggettoDB As TipoOggetto
        Dim VersioneInstallazione As System.Version
        ' Reaches the caller as the creation version. The literal table branches and the markers
        ' set 2.5.0, the three StoricoChiamate views set 2.5.6, and the two
        ' GruppiSupportoOperatori views set 2.5.8. For the numeric ranges it is copied from
        ' VersioneDiCreazione of the schema 3.0 entry, so the value returned for those codes
        ' follows that table and not any literal in this function.
        Dim VersioneCreazione As System.Version
        Dim VersioneAggiornamento As System.Version
        ' Starts empty. Each table or view branch replaces it before building any script, because
        ' the CREATE, grant and drop strings all concatenate it. If an assignment were moved below
        ' the script lines, the strings would be built with the empty name. For Buildings, for
        ' example, the drop would test OBJECT_ID(N'[dbo].[]') and never match a real table. The
        ' markers and upgrade entries keep the empty value.
        Dim NomeOggetto As String = ""
        ' The array has VersioneSchema_internal.Build + 1 slots, indexed 0 to Build; with Build 9
        ' that is 10 slots. The fixed resets of indices 0 to 9 below and the writes to slot 9 in
        ' the table and view cases require Build to be at least 9, otherwise they throw
        ' IndexOutOfRangeException.
        Dim SQLScriptServicePack(VersioneSchema_internal.Build) As String
        ' Empty by default, so every branch that grants nothing, such as the upgrade entries, the
        ' markers and SPCostoCreaOModifica, returns a zero-length string rather than Nothing. The
        ' table and view branches overwrite it with a two-statement grant. The numeric ranges take
        ' it from the schema 3.0 entry, so for them it may be anything that entry holds.
        Dim SQLScriptGrant As String = ""
        ' Same default as the grant. The entries with no object name return an empty drop script,
        ' so none of them produces SQL aimed at an object called [dbo].[]. Table branches test
        ' sys.objects for type U, and the named views test sys.views, before their DROP runs.
        Dim SQLScriptEliminazione As String = ""
        ' Every literal branch in this function sets the assembly file back to empty. A non-empty
        ' file name, and a line other than 0, can reach the caller only through the numeric-range
        ' branches, which copy SqlAssemblyFile and SqlAssemblyFileLine from the schema 3.0 entry.
        Dim SqlAssemblyFile As String = ""
        Dim SqlAssemblyFileLine As Integer
        ' The three role names are plain strings fixed for each call. Every grant builder wraps
        ' each one in square brackets, because the names contain spaces. The shared table grant
        ' lists them in the order Operatore1, Operatore3, Operatore2. That order is only the order
        ' of the text and does not change which rights are given.
        Dim Operatore1 As String
        Dim Operatore2 As String
        Dim Operatore3 As String
        Dim OperatoreDBO As String

        ' Operatori del Database
        Operatore1 = "LanleRix Supervisors"
        ' The role names contain spaces, so every grant wraps them in square brackets. Changing a
        ' name here changes every grant script this function returns.
        Operatore2 = "LanleRix CallCenter"
        ' Operatore3 is the role left out of the StoricoChiamate select grant. It is also the only
        ' role given select on VWStoricoChiamateNonAssegnateEAssegnateAMe and
        ' VWStoricoChiamateChiuse. Renaming this string therefore changes read access on those
        ' three objects at once, as well as on every table that uses the shared three-role grant.
        Operatore3 = "LanleRix Operators"
        ' Public is the fixed role every database user belongs to. A grant to it reaches all users
        ' of the database, not only the support roles.
        OperatoreDBO = "Public"

        ' OggettiDatabase30 is created on every call, whichever branch runs. Only the two numeric
        ' ranges read from it.
        OggettiDatabaseSchema = New OggettiDatabase30

        ' These start values are what a code matching no Case returns. VersioneInstallazione and
        ' VersioneAggiornamento keep 0.0.0 for every code that sets nothing else.
        VersioneInstallazione = New System.Version(0, 0, 0)
        ' New Version(0, 0, 0) leaves Revision undefined, at -1. ToString on this default
        ' therefore gives 0.0.0, not 0.0.0.0. Under Version's ordering it compares lower than any
        ' version with a positive major number, such as the 2.5.0 the table branches write.
        VersioneCreazione = New System.Version(0, 0, 0)
        VersioneAggiornamento = New System.Version(0, 0, 0)

        ' Azzero tutti i servicepack
        SQLScriptServicePack(0) = ""
        ' Slot 0 is the only slot most table branches fill. The other slots stay empty unless a
        ' branch writes slot 9 or copies one script into every slot, as the named views and
        ' numeric ranges do. These ten resets are written by index rather than as a loop to Build.
        ' That is why Build must be at least 9, as noted where the array is declared.
        SQLScriptServicePack(1) = ""
        SQLScriptServicePack(2) = ""
        SQLScriptServicePack(3) = ""
        SQLScriptServicePack(4) = ""
        SQLScriptServicePack(5) = ""
        SQLScriptServicePack(6) = ""
        SQLScriptServicePack(7) = ""
        SQLScriptServicePack(8) = ""
        ' If Build is larger than 9, slots 10 and above are not reset here. Branches that run
        ' their own loop to Build clear them to empty. Branches without that loop leave them as
        ' Nothing, the default for an element of a String array. That includes the markers,
        ' several tables such as Fornitori and Hardware, and the named views and numeric ranges,
        ' which both stop at 9.
        SQLScriptServicePack(9) = ""

        ' There is no Case Else. A code that matches no branch returns the default TipoOggetto
        ' value, an empty name, creation version 0.0.0 and every script empty.
        Select Case CodiceOggettoCorrente

            ' Entry with an empty name. Every script slot, the grant and the drop are returned
            ' empty, so executing them runs nothing.
            Case CodiceOggetto25.ScriptSQLUpgradeIniziale

                ' Among the literal branches, this entry and ScriptSQLUpgradeFinale are the only
                ' ones typed SCRIPT. The numeric-range branches can still return SCRIPT if the
                ' schema 3.0 entry they copy carries that type. A caller that looks for upgrade
                ' steps by type alone will therefore see both sources.
                TipoOggettoDB = TipoOggetto.SCRIPT
                NomeOggetto = ""
                VersioneCreazione = New System.Version(2, 5, 0)

                ' This loop walks slots 0 to Build. For slots 0 to 9 it only writes the empty text
                ' again, since the resets above the Select Case already did that. Its effect shows
                ' only when Build exceeds 9: the slots above 9 then hold empty strings instead of
                ' Nothing.
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next
                SQLScriptGrant = ""
                SQLScriptEliminazione = ""
                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Same shape as the entry above: type SCRIPT, version 2.5.0, no name and no scripts.
            Case CodiceOggetto25.ScriptSQLUpgradeFinale

                ' The record built in this branch matches the one for ScriptSQLUpgradeIniziale
                ' field for field. Both have type SCRIPT, an empty name, version 2.5.0, empty
                ' scripts and no assembly data. The two results differ only in the code passed to
                ' the constructor as CShort(CodiceOggettoCorrente).
                TipoOggettoDB = TipoOggetto.SCRIPT
                NomeOggetto = ""
                VersioneCreazione = New System.Version(2, 5, 0)

                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next
                SQLScriptGrant = ""
                SQLScriptEliminazione = ""
                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Entry with no name and no scripts. It carries only the type TABELLA and version
            ' 2.5.0.
            Case CodiceOggetto25.A_PrimaTabella

                ' Unlike the upgrade entries, this branch has no clearing loop and writes no slot.
                ' Its slots 0 to 9 are the empty strings set before the Select Case, and any slot
                ' above 9 stays Nothing. The grant, drop and assembly assignments below only
                ' repeat the values those locals already hold.
                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = ""
                VersioneCreazione = New System.Version(2, 5, 0)
                SQLScriptGrant = ""
                SQLScriptEliminazione = ""
                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Each row describes one time band of a coverage on one weekday. GiornoDellaSettimana
            ' is tinyint, so any value from 0 to 255 passes the column type. OraInizio and OraFine
            ' are full datetime values, not times of day alone. Two bands with the same clock
            ' times but different date parts are therefore different keys. A band at 09:00 stored
            ' with one date and again with another date gives two rows.
            Case CodiceOggetto25.ContrattiTipiCoperturaPeriodi

                TipoOggettoDB = TipoOggetto.TABELLA
                ' The name is set before the scripts because they splice it in. The constraint
                ' name PK_ContrattiTipiCoperturaPeriodi inside the CREATE text is typed out in
                ' full. Changing this value would rename the table, its grant target and its drop
                ' target, but the key constraint would keep the old name. The same holds for every
                ' table branch here.
                NomeOggetto = "ContrattiTipiCoperturaPeriodi"
                ' Every literal table branch reports 2.5.0. That includes the ten tables that also
                ' carry a slot-9 rebuild, such as Hardware and StoricoChiamate. The version
                ' returned here marks creation only; nothing in the record ties the rebuild in
                ' slot 9 to a separate version value, and VersioneAggiornamento stays at its
                ' default.
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' Slot 0 holds the CREATE TABLE used for a fresh install. None of these tables
                ' declares a DEFAULT, so every insert must supply each NOT NULL column.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCopertura] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[GiornoDellaSettimana] [tinyint] NOT NULL," & _
                 vbTab & "[OraInizio] [datetime] NOT NULL," & _
                 vbTab & "[OraFine] [datetime] NOT NULL," & _
                 vbTab & "[SIDOperatore] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ContrattiTipiCoperturaPeriodi] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDContratto] ASC," & _
                 vbTab & "  [SIDCopertura] ASC," & _
                 vbTab & "  [GiornoDellaSettimana] ASC," & _
                 vbTab & "  [OraInizio] ASC," & _
                 vbTab & "  [OraFine] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Grant script: view definition goes to Public and select goes to the three
                ' support roles. No insert, update or delete rights are granted here. The two
                ' statements are joined with vbCr into one string and run as one batch.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' The drop runs only when an object of this name exists with type U, a user table.
                ' Running it twice, or before the table exists, does nothing, and a view that
                ' happened to have the same name would not be dropped by it.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                ' The tables here carry no assembly file, so the file name is empty and the line
                ' is 0.
                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Buildings is the third level of the location path, below Aree and Siti.
            ' DescrizioneBuilding is char(100) with Latin1_General_CI_AS, which compares
            ' case-insensitively but accent-sensitively. 'Block A' and 'BLOCK A' compare equal,
            ' while 'citta' and 'città' do not. A stored value such as 'Block A' occupies 7
            ' characters followed by 93 blanks of padding.
            Case CodiceOggetto25.Buildings

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Buildings"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The fragments are joined without line breaks, so each must start with a space or
                ' tab, or adjacent tokens run together. The tabs and spaces serve only that
                ' purpose and do not change the table.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDSito] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDBuilding] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneBuilding] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Buildings] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDArea] ASC," & _
                 vbTab & "  [SIDSito] ASC," & _
                 vbTab & "  [SIDBuilding] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' For this case the grant text expands to "grant view definition on
                ' [dbo].[Buildings] to [Public]", a carriage return, then "grant select on
                ' [dbo].[Buildings] to" followed by the bracketed Operatore1, Operatore3 and
                ' Operatore2 names. T-SQL treats the lone carriage return as whitespace, and the
                ' second GRANT keyword starts a new statement. The parser therefore sees two
                ' separate statements in the one string.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' Expanded for this case, the drop reads IF EXISTS (SELECT * FROM sys.objects
                ' WHERE object_id = OBJECT_ID(N'[dbo].[Buildings]') AND type in (N'U'))DROP TABLE
                ' [dbo].[Buildings]. No space is needed before DROP, because the closing
                ' parenthesis ends the condition. The IF governs only that single statement, so
                ' nothing else in the string depends on the test.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Contracts carry a ticket budget in two int columns, NumeroTicketMax and
            ' NumeroTicketUsati, each holding up to 2,147,483,647. DataScadenzaContratto is NOT
            ' NULL. Even a contract with no practical end date must store some datetime value,
            ' within that type's range of years 1753 to 9999.
            Case CodiceOggetto25.Contratti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Contratti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The key is SIDOrganizzazione plus SIDContratto, so contract identifiers need to
                ' be unique only within one organization. TipoContratto is tinyint and holds 0 to
                ' 255.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneContratto] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[TipoContratto] [tinyint] NOT NULL," & _
                 vbTab & "[DataScadenzaContratto] [datetime] NOT NULL," & _
                 vbTab & "[NumeroTicketMax] [int] NOT NULL," & _
                 vbTab & "[NumeroTicketUsati] [int] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Contratti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDContratto] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Granting view definition to Public lets every database user read this table's
                ' metadata, such as its column names and types. Row data is covered only by the
                ' select grant to the three support roles. A user in none of those roles can see
                ' that Contratti exists, but a SELECT on it fails unless some other grant covers
                ' that user.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Periodic totals per contract. The three int counters hold up to 2,147,483,647 each.
            ' Data is datetime, which stores times in steps of about three milliseconds. The
            ' values 10:00:00.000 and 10:00:00.001 both round to 10:00:00.000 and therefore
            ' collide on the key, even though the caller sent two different times.
            Case CodiceOggetto25.ContrattiDatiGrafico

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ContrattiDatiGrafico"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' One row per contract per Data value. Two rows for the same contract with the
                ' same datetime collide on the key.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDContratto] [uniqueidentifier] NOT NULL," & _
                 " [Data] [datetime] NOT NULL," & _
                 " [ChiamateAperteTotali] [int] NOT NULL," & _
                 " [ChiamateChiuseTotali] [int] NOT NULL," & _
                 " [ChiamateSospeseTotali] [int] NOT NULL," & _
                 " CONSTRAINT [PK_ContrattiDatiGrafico] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDContratto] ASC," & _
                 "   [Data] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' Dropping the table removes its rows, its PK_ContrattiDatiGrafico constraint and
                ' every permission granted on it. If the table is then recreated from slot 0, it
                ' starts empty and has no grants until the grant text for this code runs again.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' DescrizioneCopertura is char(255), so every stored description takes the full 255
            ' characters, padded with blanks. Under Latin1_General_CI_AS, 'Full' and 'full'
            ' compare equal but 'citta' and 'città' do not. A search for 'Full' also matches the
            ' padded value, because comparisons on char ignore trailing blanks.
            Case CodiceOggetto25.ContrattiTipiCopertura

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ContrattiTipiCopertura"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' A coverage belongs to one contract: the key nests SIDCopertura under
                ' SIDOrganizzazione and SIDContratto. The same coverage identifier can appear
                ' under another contract without conflict.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCopertura] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneCopertura] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ContrattiTipiCopertura] PRIMARY KEY CLUSTERED " & _
                 vbTab & "(" & _
                 vbTab & "[SIDOrganizzazione] ASC," & _
                 vbTab & "[SIDContratto] ASC," & _
                 vbTab & "[SIDCopertura] ASC" & _
                 vbTab & ")WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Priorities are scoped per contract, so each contract defines its own list. As a
            ' worked example, a response time of 4 hours is stored as 240 in MinutiResponse, and a
            ' fix time of 2 days as 2880 in MinutiFix. Both fit in smallint, whose range also
            ' extends down to -32768, so the column type itself accepts negative minutes.
            Case CodiceOggetto25.ContrattiTipiPriorità

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ContrattiTipiPriorità"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' MinutiResponse and MinutiFix are smallint, so the largest value is 32767
                ' minutes. 32767 / 1440 gives about 22.7 days for a response or fix time.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPriorità] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizionePriorità] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[MinutiResponse] [smallint] NOT NULL," & _
                 vbTab & "[MinutiFix] [smallint] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ContrattiTipiPriorità] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDContratto] ASC," & _
                 vbTab & "  [SIDPriorità] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' The N prefix keeps the name as Unicode, so a name with an accented letter such
                ' as ContrattiTipiPriorità is matched correctly by OBJECT_ID.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' DatiGrafico holds organization-wide totals with the same three counters that
            ' ContrattiDatiGrafico keeps per contract and GruppiSupportoDatiGrafico keeps per
            ' group and operator. Nothing in these CREATE texts links the tables. A value stored
            ' here is not derived from, or checked against, the sum of the finer tables.
            Case CodiceOggetto25.DatiGrafico

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "DatiGrafico"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The key is SIDOrganizzazione plus Data only, so this table holds one row of
                ' totals per organization per datetime value. It has no SIDOperatore or
                ' DataModifica columns, unlike most tables here.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[Data] [datetime] NOT NULL," & _
                 vbTab & "[ChiamateAperteTotali] [int] NOT NULL," & _
                 vbTab & "[ChiamateChiuseTotali] [int] NOT NULL," & _
                 vbTab & "[ChiamateSospeseTotali] [int] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_DatiGrafico] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [Data] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' The drop discards all stored totals at once. Only the slot-9 scripts of some
                ' other tables copy rows before dropping, and there is no slot-9 script for
                ' DatiGrafico. Once this text has run, the totals it held are not kept anywhere by
                ' this code.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Suppliers are listed per organization and keyed by organization and SIDFornitore.
            ' Hardware stores SIDFornitore as NOT NULL, so every hardware row carries some
            ' supplier identifier. None of the CREATE texts in this function declares a foreign
            ' key, so the database does not check that the value exists in this table.
            Case CodiceOggetto25.Fornitori

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Fornitori"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' This case does not clear the slots itself. It relies on the reset at the top, so
                ' every slot except 0 stays empty.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDFornitore] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneFornitore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Fornitori] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDFornitore] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' The select grant names three roles in one statement. If any of the three roles
                ' is missing from the database, SQL Server rejects the whole GRANT with an error,
                ' and none of the three roles receives select from it. All three roles therefore
                ' need to exist before this text runs.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Support groups are the unit that StoricoChiamate assigns calls to, through
            ' SIDGruppoSupporto, which is NOT NULL there. The operators of a group live in
            ' GruppiSupportoOperatori, whose key starts with the same two columns as this one. The
            ' operators of one group therefore sit together in that table's clustered order.
            Case CodiceOggetto25.GruppiSupporto

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "GruppiSupporto"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' As with Fornitori, only slot 0 is set, so the object has no upgrade script in
                ' any later slot.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneGruppoSupporto] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_GruppiSupporto] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDGruppoSupporto] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' OBJECT_ID returns NULL when no object of that name exists, and object_id = NULL
                ' is never true. On a database without GruppiSupporto, the EXISTS test is
                ' therefore false and the DROP is skipped without an error. This is what lets the
                ' same drop text run on a fresh database and on one already installed.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' GruppiSupportoDatiGrafico repeats the three counters of DatiGrafico at a finer
            ' grain: organization, group, operator SID and time. Because datetime rounds to steps
            ' of about three milliseconds, two totals for the same operator written one
            ' millisecond apart can land on the same Data value and collide on the key.
            Case CodiceOggetto25.GruppiSupportoDatiGrafico
                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "GruppiSupportoDatiGrafico"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The key includes SIDOperatoreNT, a varbinary(85). One support group keeps
                ' separate totals per operator per Data value.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," & _
                 vbTab & "[Data] [datetime] NOT NULL," & _
                 vbTab & "[ChiamateAperteTotali] [int] NOT NULL," & _
                 vbTab & "[ChiamateChiuseTotali] [int] NOT NULL," & _
                 vbTab & "[ChiamateSospeseTotali] [int] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_GruppiSupportoDatiGrafico] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDGruppoSupporto] ASC," & _
                 vbTab & "  [SIDOperatoreNT] ASC," & _
                 vbTab & "  [Data] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' The name reaches OBJECT_ID as the schema-qualified, bracketed string
                ' [dbo].[GruppiSupportoDatiGrafico]. A table with the same name in another schema
                ' is therefore not matched and is left in place. Only the dbo table is tested and
                ' dropped.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' One row per connector service. PortaTCP is int, wide enough for the 0 to 65535 port
            ' range. UltimaRigaLog is bigint, the same type as NumeroRiga in AggiornamentoLog, so
            ' a last logged line number fits without narrowing. Both key columns use the
            ' case-insensitive collation, so 'SRV01' and 'srv01' name the same row.
            Case CodiceOggetto25.AggiornamentoConnettori

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "AggiornamentoConnettori"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The key is the server name plus the service name, and neither is scoped by
                ' organization. Both are char columns, so the stored values are padded with
                ' blanks, and comparisons on char ignore trailing blanks.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [NomeServerConnettore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [NomeServizioNT] [char](30) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [PortaTCP] [int] NOT NULL," & _
                 " [UltimaRigaLog] [bigint] NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " CONSTRAINT [PK_AggiornamentoConnettori] PRIMARY KEY CLUSTERED" & _
                 "   (" & _
                 "   [NomeServerConnettore] ASC," & _
                 "   [NomeServizioNT] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' Dropping this table removes the stored last line number of every connector
                ' service. AggiornamentoLog keeps its own rows, since no CREATE text here ties the
                ' two tables together. A connector's log lines can therefore outlive its entry in
                ' this table.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Log lines per connector service. Indent, CodiceRiga and TipoOggetto are tinyint,
            ' holding 0 to 255 each. In slot 0 the two key columns use Latin1_General_CI_AS. The
            ' slot-9 rebuild declares them without COLLATE, so after it runs they take the
            ' database default collation. Whether the key stays case-insensitive then depends on
            ' that default rather than on this text.
            Case CodiceOggetto25.AggiornamentoLog

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "AggiornamentoLog"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The key ends with NumeroRiga, so each connector service numbers its own log
                ' lines. The same NumeroRiga for another server or service does not collide.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[NomeServerConnettore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[NomeServizioNT] [char](30) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[NumeroRiga] [bigint] NOT NULL," & _
                 vbTab & "[DataRiga] [datetime] NOT NULL," & _
                 vbTab & "[Indent] [tinyint] NOT NULL," & _
                 vbTab & "[CodiceRiga] [tinyint] NOT NULL," & _
                 vbTab & "[RigaLog] [varchar](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[TipoOggetto] [tinyint] NOT NULL," & _
                 vbTab & "[NomeOggetto] [varchar](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatore] [varbinary](85) NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_AggiornamentoLog] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [NomeServerConnettore] ASC," & _
                 vbTab & "  [NomeServizioNT] ASC," & _
                 vbTab & "  [NumeroRiga] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Slot 9 rebuilds AggiornamentoLog so that RigaLog becomes varchar(MAX) instead of
                ' varchar(255). The other columns and the key keep their types and their order.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_AggiornamentoLog" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "NomeServerConnettore char(100) NOT NULL," & _
                 " " & vbTab & "NomeServizioNT char(30) NOT NULL," & _
                 " " & vbTab & "NumeroRiga bigint NOT NULL," & _
                 " " & vbTab & "DataRiga datetime NOT NULL," & _
                 " " & vbTab & "Indent tinyint NOT NULL," & _
                 " " & vbTab & "CodiceRiga tinyint NOT NULL," & _
                 " " & vbTab & "RigaLog varchar(MAX) NOT NULL," & _
                 " " & vbTab & "TipoOggetto tinyint NOT NULL," & _
                 " " & vbTab & "NomeOggetto varchar(255) NOT NULL," & _
                 " " & vbTab & "SIDOperatore varbinary(85) NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.AggiornamentoLog)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_AggiornamentoLog (NomeServerConnettore, NomeServizioNT, NumeroRiga, DataRiga, Indent, CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore)" & _
                 " " & vbTab & vbTab & "SELECT NomeServerConnettore, NomeServizioNT, NumeroRiga, DataRiga, Indent, CodiceRiga, CONVERT(varchar(MAX), RigaLog), TipoOggetto, NomeOggetto, SIDOperatore FROM dbo.AggiornamentoLog WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.AggiornamentoLog" & _
                 " EXECUTE sp_rename N'dbo.Tmp_AggiornamentoLog', N'AggiornamentoLog', 'OBJECT'" & _
                 " ALTER TABLE dbo.AggiornamentoLog ADD CONSTRAINT" & _
                 " " & vbTab & "PK_AggiornamentoLog PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "NomeServerConnettore," & _
                 " " & vbTab & "NomeServizioNT," & _
                 " " & vbTab & "NumeroRiga" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                ' Like every table grant here, this leaves writes to whatever else holds rights on
                ' the table. The roles get select only.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' sp_rename gives the rebuilt table the original name AggiornamentoLog. This same
                ' drop text therefore matches the table both before and after the slot-9 script
                ' runs. The Tmp_AggiornamentoLog name exists only while that script is running,
                ' and this text never refers to it.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Areas carry only a char(100) description besides their key. A shorter value such as
            ' 'North' is stored as 5 characters plus 95 blanks. A value of 101 characters or more
            ' does not fit; with ANSI_WARNINGS ON, the session default, the insert fails with a
            ' truncation error rather than silently cutting the text.
            Case CodiceOggetto25.Aree

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Aree"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' Areas are the top of the location path. Siti, Buildings, Piani, Rooms and
                ' Postazioni all repeat SIDOrganizzazione and SIDArea in their keys.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneArea] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Aree] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDArea] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Public gets view definition only. A user in none of the three roles can list
                ' Aree and its columns but cannot read its rows through this grant. Since Siti,
                ' Buildings, Piani, Rooms and Postazioni receive the same grant text, every
                ' location level is readable by the same three roles and no others.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Top of the cost-centre tree, keyed by organization and SIDCentroCosto. Hardware
            ' stores SIDCentroCosto, SIDCentroSubCosto and SIDCentroSubSubCosto as NOT NULL
            ' columns. Every hardware row therefore names some value at all three levels, whether
            ' or not a matching row exists here.
            Case CodiceOggetto25.CentriCosto

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "CentriCosto"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' Cost centres form three levels: CentriCosto, CentriSubCosto and
                ' CentriSubSubCosto. Each level repeats every parent key column.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneCentroCosto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_CentriCosto] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDCentroCosto] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                ' DROP TABLE fails if another table references CentriCosto with a foreign key.
                ' None of the CREATE texts in this function declares one. Dropping CentriCosto is
                ' therefore not blocked by CentriSubCosto or CentriSubSubCosto, and their rows
                ' stay in place after the parent table is gone.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The key of CentriSubCosto starts with its parent's two key columns. In clustered
            ' order, all sub-centres of one cost centre form one contiguous range. A query
            ' filtered on SIDOrganizzazione and SIDCentroCosto reads just that range.
            Case CodiceOggetto25.CentriSubCosto

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "CentriSubCosto"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The key nests SIDCentroSubCosto under SIDCentroCosto. A sub-centre identifier
                ' needs to be unique only within its parent centre.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneCentroSubCosto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_CentriSubCosto] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDCentroCosto] ASC," & _
                 vbTab & "  [SIDCentroSubCosto] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The four-column key keeps the rows of one sub-centre contiguous in clustered order.
            ' A lookup by SIDCentroSubSubCosto alone cannot seek on this key, because its leading
            ' columns are not given. Such a lookup has to scan the clustered index.
            Case CodiceOggetto25.CentriSubSubCosto

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "CentriSubSubCosto"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' The key carries all three cost-centre levels. Moving a sub-sub-centre under
                ' another parent changes its key.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
                 " [SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
                 " [SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneCentroSubSubCosto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_CentriSubSubCosto] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDCentroCosto] ASC," & _
                 "   [SIDCentroSubCosto] ASC," & _
                 "   [SIDCentroSubSubCosto] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Configurazione holds one tinyint, EmulazioneDemo, with no SIDOrganizzazione column,
            ' so its content applies to the whole database rather than to one organization. As
            ' tinyint, EmulazioneDemo accepts 0 to 255. Without a key, the table holds however
            ' many rows the inserts against it have produced.
            Case CodiceOggetto25.Configurazione

                TipoOggettoDB = TipoOggetto.TABELLA
                ' The CREATE text in this branch writes the table name Configurazione literally
                ' instead of splicing NomeOggetto. Changing this value would change the grant and
                ' drop targets but not the table that slot 0 creates. In every other table branch
                ' the three scripts move together when the name changes.
                NomeOggetto = "Configurazione"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Azzero tutti i servicepack
                For I = 0 To VersioneSchema_internal.Build
                    SQLScriptServicePack(I) = ""
                Next

                ' Tabella senza Primary Key
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[Configurazione](" & _
                 vbTab & "[EmulazioneDemo] [tinyint] NOT NULL" & _
                 " ) ON [PRIMARY]"

                ' Both grants go to Public, so every database user, not only the three support
                ' roles, can read this table.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to Public"

                ' Configurazione has no primary key, so nothing stops duplicate rows. Code reading
                ' EmulazioneDemo gets one value per row that exists.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Operators of a support group. SIDOperatoreNT is varbinary(85): its values compare
            ' byte by byte, no collation applies, and two SIDs differing in one byte are different
            ' keys. DescrizioneOperatore, by contrast, is char(100) under the case-insensitive
            ' collation and ignores trailing blanks when compared.
            Case CodiceOggetto25.GruppiSupportoOperatori

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "GruppiSupportoOperatori"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key includes both SIDOperatoreNT and SIDOperatore. The same Windows SID can
                ' appear more than once in a group if the SIDOperatore values differ.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," & _
                 vbTab & "[SIDOperatore] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneOperatore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_GruppiSupportoOperatori] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDGruppoSupporto] ASC," & _
                 vbTab & "  [SIDOperatoreNT] ASC," & _
                 vbTab & "  [SIDOperatore] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            Case CodiceOggetto25.Hardware

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Hardware"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Every column is NOT NULL and has no default, so an insert must supply all 45
                ' values, including dates such as DataUltimaLogin and DataBIOS.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPostazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDModelloHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCentroCosto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCentroSubCosto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCentroSubSubCosto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPriorità] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCopertura] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDFornitore] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NumeroBolla] [char](20) NOT NULL," & _
                 vbTab & "[DataBolla] [datetime] NOT NULL," & _
                 vbTab & "[DataDecorrenzaGaranzia] [datetime] NOT NULL," & _
                 vbTab & "[DurataGaranziaMesi] [tinyint] NOT NULL," & _
                 vbTab & "[DescrizioneHardware] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[DataUltimoAggiornamentoAutomatico] [datetime] NOT NULL," & _
                 vbTab & "[AttivaAssistenzaHardware] [bit] NOT NULL," & _
                 vbTab & "[AttivaAggiornamentoAutomatico] [bit] NOT NULL," & _
                 vbTab & "[NomeNetBIOS] [char](15) NOT NULL," & _
                 vbTab & "[DataUltimaLogin] [datetime] NOT NULL," & _
                 vbTab & "[LoginUtente] [char](20) NOT NULL," & _
                 vbTab & "[NomeUtente] [char](100) NOT NULL," & _
                 vbTab & "[DominioWorkgroup] [char](100) NOT NULL," & _
                 vbTab & "[NomeSistemaOperativo] [char](50) NOT NULL," & _
                 vbTab & "[VersioneSistemaOperativo] [char](50) NOT NULL," & _
                 vbTab & "[ServicePackSistemaOperativo] [char](30) NOT NULL," & _
                 vbTab & "[LinguaSistemaOperativo] [char](30) NOT NULL," & _
                 vbTab & "[RAM] [bigint] NOT NULL," & _
                 vbTab & "[TipoCPU] [char](50) NOT NULL," & _
                 vbTab & "[NumeroCPU] [tinyint] NOT NULL," & _
                 vbTab & "[VelocitàCPU] [smallint] NOT NULL," & _
                 vbTab & "[IndirizzoMAC] [char](20) NOT NULL," & _
                 vbTab & "[IndirizzoIP] [char](15) NOT NULL," & _
                 vbTab & "[Matricola] [char](50) NOT NULL," & _
                 vbTab & "[SerialNumber] [char](50) NOT NULL," & _
                 vbTab & "[Note] [char](255) NOT NULL," & _
                 vbTab & "[VersioneBIOS] [char](100) NOT NULL," & _
                 vbTab & "[DataBIOS] [datetime] NOT NULL," & _
                 vbTab & "[PasswordBIOS] [char](20) NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Hardware] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDHardware] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Slot 9 rebuilds Hardware by the same create, copy, drop, rename and key sequence
                ' as AggiornamentoLog. It adds MatricolaRilevata, SerialNumberRilevato, UUID and
                ' UUIDRilevato, and turns Note from char(255) into varchar(MAX).
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_Hardware" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDPostazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDTipoHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDProduttoreHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDModelloHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDCentroCosto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDCentroSubCosto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDCentroSubSubCosto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDPriorità uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDCopertura uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDFornitore uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDContratto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDGruppoSupporto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NumeroBolla char(20) NOT NULL," & _
                 " " & vbTab & "DataBolla datetime NOT NULL," & _
                 " " & vbTab & "DataDecorrenzaGaranzia datetime NOT NULL," & _
                 " " & vbTab & "DurataGaranziaMesi tinyint NOT NULL," & _
                 " " & vbTab & "DescrizioneHardware char(100) NOT NULL," & _
                 " " & vbTab & "DataUltimoAggiornamentoAutomatico datetime NOT NULL," & _
                 " " & vbTab & "AttivaAssistenzaHardware bit NOT NULL," & _
                 " " & vbTab & "AttivaAggiornamentoAutomatico bit NOT NULL," & _
                 " " & vbTab & "NomeNetBIOS char(15) NOT NULL," & _
                 " " & vbTab & "DataUltimaLogin datetime NOT NULL," & _
                 " " & vbTab & "LoginUtente char(20) NOT NULL," & _
                 " " & vbTab & "NomeUtente char(100) NOT NULL," & _
                 " " & vbTab & "DominioWorkgroup char(100) NOT NULL," & _
                 " " & vbTab & "NomeSistemaOperativo char(50) NOT NULL," & _
                 " " & vbTab & "VersioneSistemaOperativo char(50) NOT NULL," & _
                 " " & vbTab & "ServicePackSistemaOperativo char(30) NOT NULL," & _
                 " " & vbTab & "LinguaSistemaOperativo char(30) NOT NULL," & _
                 " " & vbTab & "RAM bigint NOT NULL," & _
                 " " & vbTab & "TipoCPU char(50) NOT NULL," & _
                 " " & vbTab & "NumeroCPU tinyint NOT NULL," & _
                 " " & vbTab & "VelocitàCPU smallint NOT NULL," & _
                 " " & vbTab & "IndirizzoMAC char(20) NOT NULL," & _
                 " " & vbTab & "IndirizzoIP char(15) NOT NULL," & _
                 " " & vbTab & "Matricola char(50) NOT NULL," & _
                 " " & vbTab & "MatricolaRilevata char(50) NOT NULL," & _
                 " " & vbTab & "SerialNumber char(50) NOT NULL," & _
                 " " & vbTab & "SerialNumberRilevato char(50) NOT NULL," & _
                 " " & vbTab & "UUID uniqueidentifier NOT NULL," & _
                 " " & vbTab & "UUIDRilevato uniqueidentifier NOT NULL," & _
                 " " & vbTab & "Note varchar(MAX) NOT NULL," & _
                 " " & vbTab & "VersioneBIOS char(100) NOT NULL," & _
                 " " & vbTab & "DataBIOS datetime NOT NULL," & _
                 " " & vbTab & "PasswordBIOS char(20) NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.Hardware)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_Hardware (SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDPriorità, SIDCopertura, SIDFornitore, SIDContratto, SIDGruppoSupporto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIP, Matricola, MatricolaRilevata, SerialNumber, SerialNumberRilevato, UUID, UUIDRilevato, Note, VersioneBIOS, DataBIOS, PasswordBIOS, SIDOperatoreModifica, DataModifica)" & _
                 " " & vbTab & vbTab & "SELECT SIDOrganizzazione, SIDHardware, SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDPriorità, SIDCopertura, SIDFornitore, SIDContratto, SIDGruppoSupporto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, DataUltimoAggiornamentoAutomatico, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIP, Matricola, '''', SerialNumber, '''', ''00000000-0000-0000-0000-000000000000'', ''00000000-0000-0000-0000-000000000000'', CONVERT(varchar(MAX), Note), VersioneBIOS, DataBIOS, PasswordBIOS, SIDOperatoreModifica, DataModifica FROM dbo.Hardware WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.Hardware" & _
                 " EXECUTE sp_rename N'dbo.Tmp_Hardware', N'Hardware', 'OBJECT'" & _
                 " ALTER TABLE dbo.Hardware ADD CONSTRAINT" & _
                 " " & vbTab & "PK_Hardware PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione," & _
                 " " & vbTab & "SIDHardware" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                ' The slot-9 rebuild adds four columns to the 45 of slot 0, giving 49. It copies
                ' Matricola and SerialNumber as they are and fills MatricolaRilevata,
                ' SerialNumberRilevato, UUID and UUIDRilevato with fixed literals. Its DROP TABLE
                ' removes the permissions held on the old table, so this grant text is what gives
                ' the support roles select on the rebuilt one.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Hardware components per item. TipoAggiornamento is char(1): a value such as 'A'
            ' fits, and a longer one is rejected. In the slot-0 texts, DriverClass here and the
            ' key of HardwareDriverClasses share Latin1_General_CI_AS, so 'Display' and 'DISPLAY'
            ' match in a comparison between them. The slot-9 rebuild of HardwareDriverClasses
            ' drops that COLLATE clause on its own side.
            Case CodiceOggetto25.HardwareComponentiHardware

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "HardwareComponentiHardware"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' TipoAggiornamento is a single char. DriverClass here is char(50), the same width
                ' as the key of HardwareDriverClasses.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDComponenteHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[TipoAggiornamento] [char](1) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[DriverClass] [char](50) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[DescrizioneComponenteHardware] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_HardwareComponentiHardware] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDHardware] ASC," & _
                 vbTab & "  [SIDComponenteHardware] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' DescrizioneComponenteSoftware is a key column with no COLLATE clause, so it takes
            ' the database default collation. As char(100) it ignores trailing blanks, so 'Office'
            ' and 'Office' followed by extra spaces map to the same key. This key's WITH clause
            ' also lists STATISTICS_NORECOMPUTE, ALLOW_ROW_LOCKS and ALLOW_PAGE_LOCKS, each set to
            ' its usual default.
            Case CodiceOggetto25.HardwareComponentiSoftware

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "HardwareComponentiSoftware"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key ends with DescrizioneComponenteSoftware. Two software entries with the
                ' same description on one hardware item collide.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneComponenteSoftware] [char](100) NOT NULL," & _
                 vbTab & "[TipoAggiornamento] [char](1) NOT NULL," & _
                 vbTab & "[Patch] [bit] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_HardwareComponentiSoftware] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDHardware] ASC," & _
                 vbTab & vbTab & "[DescrizioneComponenteSoftware] ASC" & _
                 "    )WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Documents per hardware item, keyed by organization, hardware and SIDDocumento, so
            ' one item can hold any number of documents. NomeDocumento is char(255) and IsLink a
            ' bit holding 0 or 1. Both are required on every row, together with the image data.
            Case CodiceOggetto25.HardwareDocumenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "HardwareDocumenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The image column is NOT NULL, so a row that is only a link (IsLink) must still
                ' store some value in ImageDocumento. TEXTIMAGE_ON puts the large values on the
                ' PRIMARY filegroup with the rows.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDDocumento] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NomeDocumento] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[IsLink] [bit] NOT NULL," & _
                 vbTab & "[ImageDocumento] [image] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_HardwareDocumenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDHardware] ASC," & _
                 vbTab & "  [SIDDocumento] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"

                ' Slot 9 rebuilds HardwareDocumenti to move ImageDocumento from the image type to
                ' varbinary(MAX). CONVERT(varbinary(MAX), ImageDocumento) carries the bytes over
                ' unchanged. PK_HardwareDocumenti is recreated on the same three columns in the
                ' same order.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_HardwareDocumenti" & _
                 "   (" & _
                 vbTab & "  SIDOrganizzazione uniqueidentifier NOT NULL," & _
                 vbTab & "  SIDHardware uniqueidentifier NOT NULL," & _
                 vbTab & "  SIDDocumento uniqueidentifier NOT NULL," & _
                 vbTab & "  NomeDocumento char(255) NOT NULL," & _
                 vbTab & "  IsLink bit NOT NULL," & _
                 vbTab & "  ImageDocumento varbinary(MAX) NOT NULL," & _
                 vbTab & "  SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 vbTab & "  DataModifica datetime NOT NULL" & _
                 vbTab & "  ) ON [PRIMARY]" & _
                 vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.HardwareDocumenti)" & _
                 vbTab & "  EXEC('INSERT INTO dbo.Tmp_HardwareDocumenti (SIDOrganizzazione, SIDHardware, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica)" & _
                 vbTab & vbTab & "SELECT SIDOrganizzazione, SIDHardware, SIDDocumento, NomeDocumento, IsLink, CONVERT(varbinary(MAX), ImageDocumento), SIDOperatoreModifica, DataModifica FROM dbo.HardwareDocumenti WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.HardwareDocumenti" & _
                 " EXECUTE sp_rename N'dbo.Tmp_HardwareDocumenti', N'HardwareDocumenti', 'OBJECT' " & _
                 " ALTER TABLE dbo.HardwareDocumenti ADD CONSTRAINT" & _
                 vbTab & "  PK_HardwareDocumenti PRIMARY KEY CLUSTERED" & _
                 vbTab & "  (" & _
                 vbTab & "  SIDOrganizzazione," & _
                 vbTab & "  SIDHardware," & _
                 vbTab & "  SIDDocumento" & _
                 vbTab & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Driver classes hold one icon each. The slot-0 key is char(50) with a
            ' case-insensitive collation, so 'Net' and 'NET' are one row. Trailing blanks are
            ' ignored, so 'Net' padded to 50 characters still matches 'Net'. The slot-9 rebuild
            ' redeclares DriverClass without COLLATE, so after it the key follows the database
            ' default collation.
            Case CodiceOggetto25.HardwareDriverClasses

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "HardwareDriverClasses"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key is DriverClass alone, with no SIDOrganizzazione. Driver classes and
                ' their icons are shared by every organization in the database.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[DriverClass] [char](50) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[TipoIcona] [image] NOT NULL," & _
                 vbTab & "[DescrizioneDriverClass] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_HardwareDriverClasses] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [DriverClass] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"

                ' Slot 9 moves TipoIcona from image to varbinary(MAX) by the same rebuild
                ' sequence. The key stays DriverClass alone, so icons remain shared across all
                ' organizations.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_HardwareDriverClasses" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "DriverClass char(50) NOT NULL," & _
                 " " & vbTab & "TipoIcona varbinary(MAX) NOT NULL," & _
                 " " & vbTab & "DescrizioneDriverClass char(100) NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.HardwareDriverClasses)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_HardwareDriverClasses (DriverClass, TipoIcona, DescrizioneDriverClass, SIDOperatoreModifica, DataModifica)" & _
                 " " & vbTab & vbTab & "SELECT DriverClass, CONVERT(varbinary(MAX), TipoIcona), DescrizioneDriverClass, SIDOperatoreModifica, DataModifica FROM dbo.HardwareDriverClasses WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.HardwareDriverClasses" & _
                 " EXECUTE sp_rename N'dbo.Tmp_HardwareDriverClasses', N'HardwareDriverClasses', 'OBJECT'" & _
                 " ALTER TABLE dbo.HardwareDriverClasses ADD CONSTRAINT" & _
                 " " & vbTab & "PK_HardwareDriverClasses PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "DriverClass" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Models are the last level of the type, producer and model chain. Hardware carries
            ' SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware and SIDModelloHardware as
            ' separate NOT NULL columns. Together those four match this four-column key, and
            ' nothing here enforces that such a model row exists.
            Case CodiceOggetto25.ModelliHardware

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ModelliHardware"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key nests a model under its hardware type and producer. The same model
                ' identifier under another producer is a different row.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDModelloHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneModello] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ModelliHardware] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDTipoHardware] ASC," & _
                 vbTab & "  [SIDProduttoreHardware] ASC," & _
                 vbTab & "  [SIDModelloHardware] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Documents per hardware model, with the same NomeDocumento, IsLink and image layout
            ' as HardwareDocumenti and StoricoChiamateDocumenti. All three document tables have a
            ' slot-9 script that converts the image column to varbinary(MAX) in the same way: copy
            ' into a Tmp table, drop, rename and recreate the key.
            Case CodiceOggetto25.ModelliHardwareDocumenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ModelliHardwareDocumenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Documents attach to a model through all four model key columns plus
                ' SIDDocumento. Changing a model's type or producer leaves its documents pointing
                ' at the old key.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDModelloHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDDocumento] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NomeDocumento] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[IsLink] [bit] NOT NULL," & _
                 vbTab & "[ImageDocumento] [image] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ModelliHardwareDocumenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDTipoHardware] ASC," & _
                 vbTab & "  [SIDProduttoreHardware] ASC," & _
                 vbTab & "  [SIDModelloHardware] ASC," & _
                 vbTab & "  [SIDDocumento] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"

                ' Slot 9 moves ImageDocumento from image to varbinary(MAX). The five-column key is
                ' recreated in the same order, so rows stay clustered by organization, type,
                ' producer, model and document.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_ModelliHardwareDocumenti" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDTipoHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDProduttoreHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDModelloHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDDocumento uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NomeDocumento char(255) NOT NULL," & _
                 " " & vbTab & "IsLink bit NOT NULL," & _
                 " " & vbTab & "ImageDocumento varbinary(MAX) NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.ModelliHardwareDocumenti)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_ModelliHardwareDocumenti (SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica)" & _
                 " " & vbTab & vbTab & "SELECT SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDDocumento, NomeDocumento, IsLink, CONVERT(varbinary(MAX), ImageDocumento), SIDOperatoreModifica, DataModifica FROM dbo.ModelliHardwareDocumenti WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.ModelliHardwareDocumenti" & _
                 " EXECUTE sp_rename N'dbo.Tmp_ModelliHardwareDocumenti', N'ModelliHardwareDocumenti', 'OBJECT'" & _
                 " ALTER TABLE dbo.ModelliHardwareDocumenti ADD CONSTRAINT" & _
                 " " & vbTab & "PK_ModelliHardwareDocumenti PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione," & _
                 " " & vbTab & "SIDTipoHardware," & _
                 " " & vbTab & "SIDProduttoreHardware," & _
                 " " & vbTab & "SIDModelloHardware," & _
                 " " & vbTab & "SIDDocumento" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Print forms, keyed by SIDModuloStampa alone. Organizzazioni refers to one form
            ' through SIDModuloStampaChiamate, which is NOT NULL there, so every organization row
            ' carries a form identifier. TipoModulo is smallint, -32768 to 32767, while
            ' PaginaWidth and PaginaHeight are int.
            Case CodiceOggetto25.ModuliStampa

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ModuliStampa"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' ModuliStampa is not scoped by organization; its key is SIDModuloStampa alone.
                ' TipoModulo is smallint. PaginaWidth and PaginaHeight are int.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDModuloStampa] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneModuloStampa] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[TipoModulo] [smallint] NOT NULL," & _
                 vbTab & "[PaginaWidth] [int] NOT NULL," & _
                 vbTab & "[PaginaHeight] [int] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ModuliStampa] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDModuloStampa] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            Case CodiceOggetto25.ModuliStampaPagine

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ModuliStampaPagine"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Pages belong to one print form through SIDModuloStampa. UltimoOrdineZ is int
                ' here, while OrdineZ in ModuliStampaPagineElementi is smallint, so only values up
                ' to 32767 can be stored as an element's OrdineZ.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDModuloStampa] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPagina] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizionePagina] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[UltimoOrdineZ] [int] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ModuliStampaPagine] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDModuloStampa] ASC," & _
                 vbTab & "  [SIDPagina] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Print-form elements. ForeColor and BackColor are int columns, each paired with a bit
            ' flag for transparency. FontSize and RigheElemento are tinyint, so at most 255 each.
            ' All 27 columns are NOT NULL, including ImageElemento, so every element row must
            ' store some image value whatever its CodiceElemento.
            Case CodiceOggetto25.ModuliStampaPagineElementi

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ModuliStampaPagineElementi"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' OrdineZ is part of the key, so two elements on the same page cannot share a
                ' z-order value. Reordering elements means changing key values.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDModuloStampa] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPagina] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[OrdineZ] [smallint] NOT NULL," & _
                 vbTab & "[CodiceElemento] [smallint] NOT NULL," & _
                 vbTab & "[ElementoTop] [int] NOT NULL," & _
                 vbTab & "[ElementoLeft] [int] NOT NULL," & _
                 vbTab & "[ElementoWidth] [int] NOT NULL," & _
                 vbTab & "[ElementoHeight] [int] NOT NULL," & _
                 vbTab & "[ResizableNS] [bit] NOT NULL," & _
                 vbTab & "[ResizableWE] [bit] NOT NULL," & _
                 vbTab & "[ImageElemento] [image] NOT NULL," & _
                 vbTab & "[FontName] [char](50) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[FontSize] [tinyint] NOT NULL," & _
                 vbTab & "[ForeColor] [int] NOT NULL," & _
                 vbTab & "[ForeColorTransparent] [bit] NOT NULL," & _
                 vbTab & "[BackColor] [int] NOT NULL," & _
                 vbTab & "[BackColorTransparent] [bit] NOT NULL," & _
                 vbTab & "[FontBold] [bit] NOT NULL," & _
                 vbTab & "[FontItalic] [bit] NOT NULL," & _
                 vbTab & "[FontUnderline] [bit] NOT NULL," & _
                 vbTab & "[FontHorizontalAlignment] [tinyint] NOT NULL," & _
                 vbTab & "[FontVerticalAlignment] [tinyint] NOT NULL," & _
                 vbTab & "[FontFormatString] [char](30) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[RigheElemento] [tinyint] NOT NULL," & _
                 vbTab & "[Border] [bit] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ModuliStampaPagineElementi] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDModuloStampa] ASC," & _
                 vbTab & "  [SIDPagina] ASC," & _
                 vbTab & "  [OrdineZ] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"

                ' Slot 9 moves ImageElemento from image to varbinary(MAX). The copy keeps every
                ' layout and font column as it was, so existing print forms render the same after
                ' the rebuild.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_ModuliStampaPagineElementi" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDModuloStampa uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDPagina uniqueidentifier NOT NULL," & _
                 " " & vbTab & "OrdineZ smallint NOT NULL," & _
                 " " & vbTab & "CodiceElemento smallint NOT NULL," & _
                 " " & vbTab & "ElementoTop int NOT NULL," & _
                 " " & vbTab & "ElementoLeft int NOT NULL," & _
                 " " & vbTab & "ElementoWidth int NOT NULL," & _
                 " " & vbTab & "ElementoHeight int NOT NULL," & _
                 " " & vbTab & "ResizableNS bit NOT NULL," & _
                 " " & vbTab & "ResizableWE bit NOT NULL," & _
                 " " & vbTab & "ImageElemento varbinary(MAX) NOT NULL," & _
                 " " & vbTab & "FontName char(50) NOT NULL," & _
                 " " & vbTab & "FontSize tinyint NOT NULL," & _
                 " " & vbTab & "ForeColor int NOT NULL," & _
                 " " & vbTab & "ForeColorTransparent bit NOT NULL," & _
                 " " & vbTab & "BackColor int NOT NULL," & _
                 " " & vbTab & "BackColorTransparent bit NOT NULL," & _
                 " " & vbTab & "FontBold bit NOT NULL," & _
                 " " & vbTab & "FontItalic bit NOT NULL," & _
                 " " & vbTab & "FontUnderline bit NOT NULL," & _
                 " " & vbTab & "FontHorizontalAlignment tinyint NOT NULL," & _
                 " " & vbTab & "FontVerticalAlignment tinyint NOT NULL," & _
                 " " & vbTab & "FontFormatString char(30) NOT NULL," & _
                 " " & vbTab & "RigheElemento tinyint NOT NULL," & _
                 " " & vbTab & "Border bit NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.ModuliStampaPagineElementi)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_ModuliStampaPagineElementi (SIDModuloStampa, SIDPagina, OrdineZ, CodiceElemento, ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, ResizableNS, ResizableWE, ImageElemento, FontName, FontSize, ForeColor, ForeColorTransparent, BackColor, BackColorTransparent, FontBold, FontItalic, FontUnderline, FontHorizontalAlignment, FontVerticalAlignment, FontFormatString, RigheElemento, Border, SIDOperatoreModifica, DataModifica)" & _
                 " " & vbTab & vbTab & "SELECT SIDModuloStampa, SIDPagina, OrdineZ, CodiceElemento, ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, ResizableNS, ResizableWE, CONVERT(varbinary(MAX), ImageElemento), FontName, FontSize, ForeColor, ForeColorTransparent, BackColor, BackColorTransparent, FontBold, FontItalic, FontUnderline, FontHorizontalAlignment, FontVerticalAlignment, FontFormatString, RigheElemento, Border, SIDOperatoreModifica, DataModifica FROM dbo.ModuliStampaPagineElementi WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.ModuliStampaPagineElementi" & _
                 " EXECUTE sp_rename N'dbo.Tmp_ModuliStampaPagineElementi', N'ModuliStampaPagineElementi', 'OBJECT'" & _
                 " ALTER TABLE dbo.ModuliStampaPagineElementi ADD CONSTRAINT" & _
                 " " & vbTab & "PK_ModuliStampaPagineElementi PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDModuloStampa," & _
                 " " & vbTab & "SIDPagina," & _
                 " " & vbTab & "OrdineZ" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Organizations, the root that most tables here key on. UltimaChiamataAperta is int,
            ' the same type as NumeroChiamata in StoricoChiamate. AnnoRiferimentoCorrente is
            ' smallint, like AnnoRiferimento there. Each pair therefore holds the same range of
            ' values, and a value copied between them needs no conversion.
            Case CodiceOggetto25.Organizzazioni

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Organizzazioni"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' DataSospensioneAmministrativa and DataBloccoAmministrativo are the only nullable
                ' columns. Their note columns are NOT NULL, so a notes value is required even when
                ' the date is NULL.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneOrganizzazione] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[HomeServer] [char](50) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[CallServer] [char](50) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[ModificaAnnoRiferimentoAutomaticamente] [bit] NOT NULL," & _
                 vbTab & "[AnnoRiferimentoCorrente] [smallint] NOT NULL," & _
                 vbTab & "[UltimaChiamataAperta] [int] NOT NULL," & _
                 vbTab & "[SospensioneAmministrativa] [bit] NOT NULL," & _
                 vbTab & "[DataSospensioneAmministrativa] [datetime] NULL," & _
                 vbTab & "[NoteSospensioneAmministrativa] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[BloccoAmministrativo] [bit] NOT NULL," & _
                 vbTab & "[DataBloccoAmministrativo] [datetime] NULL," & _
                 vbTab & "[NoteBloccoAmministrativo] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDModuloStampaChiamate] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[ModuloStampaChiamateBloccato] [bit] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Organizzazioni] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Read access to Organizzazioni matters beyond this table, because all five view
                ' texts in this function select from it. When a view and its table share the dbo
                ' owner, ownership chaining lets a user with select on the view read through it.
                ' Such a user does not need select on Organizzazioni itself.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            Case CodiceOggetto25.Piani

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Piani"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key carries organization, area, site, building and floor. A floor identifier
                ' needs to be unique only within its building.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDArea] [uniqueidentifier] NOT NULL," & _
                 " [SIDSito] [uniqueidentifier] NOT NULL," & _
                 " [SIDBuilding] [uniqueidentifier] NOT NULL," & _
                 " [SIDPiano] [uniqueidentifier] NOT NULL," & _
                 " [DescrizionePiano] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_Piani] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDArea] ASC," & _
                 "   [SIDSito] ASC," & _
                 "   [SIDBuilding] ASC," & _
                 "   [SIDPiano] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Workstations, the leaf of the location path. Telefono is char(20) and EMail
            ' char(100), both NOT NULL and without a COLLATE clause, so they take the database
            ' default collation. A station without a phone number still stores a value, padded
            ' with blanks to the full 20 characters.
            Case CodiceOggetto25.Postazioni

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Postazioni"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key repeats the full seven-level location path down to SIDRoom. Moving a
                ' station to another room changes its key.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDSito] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDBuilding] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPiano] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDRoom] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPostazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizionePostazione] [char](100) NOT NULL," & _
                 vbTab & "[Telefono] [char](20) NOT NULL," & _
                 vbTab & "[EMail] [char](100) NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Postazioni] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDArea] ASC," & _
                 vbTab & "  [SIDSito] ASC," & _
                 vbTab & "  [SIDBuilding] ASC," & _
                 vbTab & "  [SIDPiano] ASC," & _
                 vbTab & "  [SIDRoom] ASC," & _
                 vbTab & "  [SIDPostazione] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Slot 9 adds SIDUtenteDominioAssociato and NotePostazione.
                ' SIDUtenteDominioAssociato is left out of the INSERT list, so every copied row
                ' gets NULL there, which works only because it is the one nullable column.
                ' NotePostazione is NOT NULL, so the SELECT supplies a literal for it.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_Postazioni" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDArea uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDSito uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDBuilding uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDPiano uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDRoom uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDPostazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "DescrizionePostazione char(100) NOT NULL," & _
                 " " & vbTab & "SIDUtenteDominioAssociato varbinary(85) NULL," & _
                 " " & vbTab & "Telefono char(20) NOT NULL," & _
                 " " & vbTab & "EMail char(100) NOT NULL," & _
                 " " & vbTab & "NotePostazione varchar(MAX) NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.Postazioni)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_Postazioni (SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione, Telefono, EMail, NotePostazione, SIDOperatoreModifica, DataModifica)" & _
                 " " & vbTab & vbTab & "SELECT SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione, Telefono, EMail, '''', SIDOperatoreModifica, DataModifica FROM dbo.Postazioni WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.Postazioni" & _
                 " EXECUTE sp_rename N'dbo.Tmp_Postazioni', N'Postazioni', 'OBJECT'" & _
                 " ALTER TABLE dbo.Postazioni ADD CONSTRAINT" & _
                 " " & vbTab & "PK_Postazioni PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione," & _
                 " " & vbTab & "SIDArea," & _
                 " " & vbTab & "SIDSito," & _
                 " " & vbTab & "SIDBuilding," & _
                 " " & vbTab & "SIDPiano," & _
                 " " & vbTab & "SIDRoom," & _
                 " " & vbTab & "SIDPostazione" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                ' Postazioni gets the same select grant as the other location tables. After the
                ' slot 9 rebuild this grant has to be applied again.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Producers of one hardware type. DescrizioneProduttore compares case-insensitively.
            ' The key uses identifiers only, so two producer rows of the same type can carry the
            ' same description, for example 'Acme' and 'ACME', without any conflict.
            Case CodiceOggetto25.ProduttoriHardware

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ProduttoriHardware"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' A producer is scoped to a hardware type: the key is organization, type,
                ' producer. The same producer under two types is stored twice.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneProduttore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ProduttoriHardware] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDTipoHardware] ASC," & _
                 vbTab & "  [SIDProduttoreHardware] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The group table stores only a description per macro-organization. Its members are
            ' added through QueryRentadorMacroOrganizzazioniComponenti, whose key starts with
            ' SIDMacroOrganizzazione. The members of one group therefore sit together in that
            ' table's clustered order.
            Case CodiceOggetto25.QueryRentadorMacroOrganizzazioni

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorMacroOrganizzazioni"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The QueryRentador tables have no SIDOrganizzazione in their key. A
                ' macro-organization groups organizations through
                ' QueryRentadorMacroOrganizzazioniComponenti.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneMacroOrganizzazione] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_QueryRentadorMacroOrganizzazioni] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDMacroOrganizzazione] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The key puts SIDMacroOrganizzazione first. Listing the members of one group is a
            ' range read on the clustered index. Finding every group that one organization belongs
            ' to has no leading key column to seek on, so it reads across the whole index.
            Case CodiceOggetto25.QueryRentadorMacroOrganizzazioniComponenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorMacroOrganizzazioniComponenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' One row per organization in a macro-organization. Listing the same organization
                ' twice in one group collides on the key.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_QueryRentadorMacroOrganizzazioniComponenti] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDMacroOrganizzazione] ASC," & _
                 "   [SIDOrganizzazione] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            Case CodiceOggetto25.QueryRentadorQGFlag1

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorQGFlag1"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' QueryRentadorQGFlag1 is keyed by SIDQGFlag1 alone. Its members are listed per
                ' organization in QueryRentadorQGFlag1Componenti.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDQGFlag1] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneQGFlag1] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_QueryRentadorQGFlag1] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDQGFlag1] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Members of a Flag1 query group. Each row points to one Flag1 value by the pair
            ' SIDOrganizzazione and SIDFlag1, the same two columns that form the key of TipiFlag1.
            ' No foreign key ties the pair to TipiFlag1.
            Case CodiceOggetto25.QueryRentadorQGFlag1Componenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorQGFlag1Componenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key is group, organization and SIDFlag1, so one group can hold several Flag1
                ' values from the same organization.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDQGFlag1] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorQGFlag1Componenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDQGFlag1] ASC," & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDFlag1] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' QueryRentadorQGFlag2 has the same four-column layout as QueryRentadorQGFlag1, with
            ' SIDQGFlag2 as its only key column. A description of up to 100 characters, compared
            ' case-insensitively, names each group.
            Case CodiceOggetto25.QueryRentadorQGFlag2

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorQGFlag2"
                VersioneCreazione = New System.Version(2, 5, 0)

                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDQGFlag2] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneQGFlag2] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_QueryRentadorQGFlag2] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDQGFlag2] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Flag2 group members mirror the Flag1 version. The key is group, organization and
            ' SIDFlag2, and its last two columns match the key of TipiFlag2, so one group can
            ' collect Flag2 values from several organizations.
            Case CodiceOggetto25.QueryRentadorQGFlag2Componenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorQGFlag2Componenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDQGFlag2] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDFlag2] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorQGFlag2Componenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "(" & _
                 vbTab & "[SIDQGFlag2] ASC," & _
                 vbTab & "[SIDOrganizzazione] ASC," & _
                 vbTab & "[SIDFlag2] ASC" & _
                 vbTab & ")WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The third of the flag query groups, again keyed by its own identifier alone and
            ' described by a char(100) text. This CREATE uses tabs between its fragments where the
            ' Flag2 group uses spaces; the resulting column list is the same.
            Case CodiceOggetto25.QueryRentadorQGFlag3

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorQGFlag3"
                VersioneCreazione = New System.Version(2, 5, 0)

                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDQGFlag3] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneQGFlag3] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorQGFlag3] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDQGFlag3] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Members of a Flag3 group, keyed like the Flag1 and Flag2 versions. StoricoChiamate
            ' stores SIDFlag3 as NOT NULL. Every call therefore carries a Flag3 identifier that a
            ' row here can name together with its organization.
            Case CodiceOggetto25.QueryRentadorQGFlag3Componenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorQGFlag3Componenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDQGFlag3] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorQGFlag3Componenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDQGFlag3] ASC," & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDFlag3] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Like the other QueryRentador tables, regions are not scoped by organization.
            ' Membership lives in QueryRentadorRegioniComponenti.
            Case CodiceOggetto25.QueryRentadorRegioni

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorRegioni"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' DescrizioneRegione is char(100) with the case-insensitive collation. The key is
                ' SIDRegione alone, so two regions may share the same description, for example
                ' 'Nord' and 'NORD', without a key conflict.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDRegione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneRegione] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorRegioni] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDRegione] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Region members are areas, given by organization and SIDArea, the same pair that keys
            ' Aree. Because the key starts with SIDRegione, all areas of one region sit together
            ' in clustered order, across all of their organizations.
            Case CodiceOggetto25.QueryRentadorRegioniComponenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorRegioniComponenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' A region lists areas per organization. The key is region, organization, area, so
                ' an area can belong to several regions.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDRegione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorRegioniComponenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDRegione] ASC," & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDArea] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Technicians are keyed by SIDTecnico alone. The link to support-group operators is
            ' held in QueryRentadorTecniciComponenti.
            Case CodiceOggetto25.QueryRentadorTecnici

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorTecnici"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Technicians store only an identifier and a char(100) description. Any number of
                ' operator rows can be linked to one technician through
                ' QueryRentadorTecniciComponenti, and the same operator row can be linked to more
                ' than one technician.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDTecnico] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneTecnico] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorTecnici] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDTecnico] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Because the key starts with SIDTecnico, the operator rows linked to one technician
            ' are contiguous in clustered order. SIDOperatoreNT in the key is varbinary(85) and
            ' compares byte by byte, as it does in GruppiSupportoOperatori.
            Case CodiceOggetto25.QueryRentadorTecniciComponenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "QueryRentadorTecniciComponenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key repeats the full operator key of GruppiSupportoOperatori, preceded by
                ' SIDTecnico. A technician maps to specific operator rows, not to a group as a
                ' whole.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDTecnico] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreNT] [varbinary](85) NOT NULL," & _
                 vbTab & "[SIDOperatore] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_QueryRentadorTecniciComponenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDTecnico] ASC," & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDGruppoSupporto] ASC," & _
                 vbTab & "  [SIDOperatoreNT] ASC," & _
                 vbTab & "  [SIDOperatore] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Rooms sit between Piani and Postazioni. DescrizioneRoom is char(100) with the
            ' case-insensitive collation, so a room named 'Lab 2' is stored as those 5 characters
            ' followed by 95 blanks and matches 'LAB 2' in comparisons.
            Case CodiceOggetto25.Rooms

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Rooms"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key carries six location levels, ending at SIDRoom. A room identifier needs
                ' to be unique only within its floor.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDSito] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDBuilding] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPiano] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDRoom] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneRoom] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Rooms] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDArea] ASC," & _
                 vbTab & "  [SIDSito] ASC," & _
                 vbTab & "  [SIDBuilding] ASC," & _
                 vbTab & "  [SIDPiano] ASC," & _
                 vbTab & "  [SIDRoom] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Accessory services per organization. StoricoChiamateServiziAccessori refers to them
            ' by SIDOrganizzazione and SIDServizioAccessorio, the same two columns as this key. A
            ' service row can be dropped here without affecting the call rows that name it, since
            ' no foreign key links them.
            Case CodiceOggetto25.ServiziAccessori

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "ServiziAccessori"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' SIDOperatoreModifica is uniqueidentifier in this table, while the other tables
                ' use varbinary(85) for it. A value written to one cannot be copied into the other
                ' as it is.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneServizioAccessorio] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_ServiziAccessori] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDServizioAccessorio] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Siti adds SIDSito under the area. These three key columns are also the first three
            ' of Buildings, Piani, Rooms and Postazioni. The sites of one area, and everything
            ' below them, follow the same leading order in each of those clustered indexes.
            Case CodiceOggetto25.Siti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "Siti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Sites sit between areas and buildings. The key is organization, area, site.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDSito] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneSito] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_Siti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDArea] ASC," & _
                 vbTab & "  [SIDSito] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' StoricoChiamate holds the call lifecycle in 34 columns, 23 of them NOT NULL. The
            ' eleven nullable columns run from DataAssegnazione to NoteRiparazione and cover
            ' assignment, suspension and closing. A row can therefore be inserted with all eleven
            ' left NULL, while the contact, contract, fault and flag columns must be supplied from
            ' the start.
            Case CodiceOggetto25.StoricoChiamate

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "StoricoChiamate"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Calls are numbered per organization and per reference year. NumeroChiamata needs
                ' to be unique only within one AnnoRiferimento, and AnnoRiferimento is smallint.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[AnnoRiferimento] [smallint] NOT NULL," & _
                 vbTab & "[NumeroChiamata] [int] NOT NULL," & _
                 vbTab & "[SIDHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NomeContatto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[TelefonoContatto] [char](20) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[EMailContatto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDContratto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDPriorità] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDCopertura] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DataApertura] [datetime] NOT NULL," & _
                 vbTab & "[SIDOperatoreApertura] [varbinary](85) NOT NULL," & _
                 vbTab & "[SIDGuasto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NoteGuasto] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DataAssegnazione] [datetime] NULL," & _
                 vbTab & "[SIDOperatoreAssegnazione] [varbinary](85) NULL," & _
                 vbTab & "[SIDOperatoreAssegnato] [varbinary](85) NULL," & _
                 vbTab & "[DataSospensione] [datetime] NULL," & _
                 vbTab & "[SIDOperatoreSospensione] [varbinary](85) NULL," & _
                 vbTab & "[SIDSospensione] [uniqueidentifier] NULL," & _
                 vbTab & "[NoteSospensione] [char](255) COLLATE Latin1_General_CI_AS NULL," & _
                 vbTab & "[DataChiusura] [datetime] NULL," & _
                 vbTab & "[SIDOperatoreChiusura] [varbinary](85) NULL," & _
                 vbTab & "[SIDRiparazione] [uniqueidentifier] NULL," & _
                 vbTab & "[NoteRiparazione] [char](255) COLLATE Latin1_General_CI_AS NULL," & _
                 vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NoteFlag1] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDFlag2] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NoteFlag2] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NoteFlag3] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_StoricoChiamate] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [AnnoRiferimento] ASC," & _
                 vbTab & "  [NumeroChiamata] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                ' Slot 9 turns the six note columns from char(255) into varchar(MAX). It also adds
                ' UltimoProgressivoModifica and UltimoProgressivoSospensione, which are NOT NULL
                ' with no default, so every copied row starts with 0 in both.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_StoricoChiamate" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "AnnoRiferimento smallint NOT NULL," & _
                 " " & vbTab & "NumeroChiamata int NOT NULL," & _
                 " " & vbTab & "SIDHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NomeContatto char(100) NOT NULL," & _
                 " " & vbTab & "TelefonoContatto char(20) NOT NULL," & _
                 " " & vbTab & "EMailContatto char(100) NOT NULL," & _
                 " " & vbTab & "SIDContratto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDPriorità uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDCopertura uniqueidentifier NOT NULL," & _
                 " " & vbTab & "DataApertura datetime NOT NULL," & _
                 " " & vbTab & "SIDOperatoreApertura varbinary(85) NOT NULL," & _
                 " " & vbTab & "SIDGuasto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NoteGuasto varchar(MAX) NOT NULL," & _
                 " " & vbTab & "SIDGruppoSupporto uniqueidentifier NOT NULL," & _
                 " " & vbTab & "DataAssegnazione datetime NULL," & _
                 " " & vbTab & "SIDOperatoreAssegnazione varbinary(85) NULL," & _
                 " " & vbTab & "SIDOperatoreAssegnato varbinary(85) NULL," & _
                 " " & vbTab & "DataSospensione datetime NULL," & _
                 " " & vbTab & "SIDOperatoreSospensione varbinary(85) NULL," & _
                 " " & vbTab & "SIDSospensione uniqueidentifier NULL," & _
                 " " & vbTab & "NoteSospensione varchar(MAX) NULL," & _
                 " " & vbTab & "DataChiusura datetime NULL," & _
                 " " & vbTab & "SIDOperatoreChiusura varbinary(85) NULL," & _
                 " " & vbTab & "SIDRiparazione uniqueidentifier NULL," & _
                 " " & vbTab & "NoteRiparazione varchar(MAX) NULL," & _
                 " " & vbTab & "SIDFlag1 uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NoteFlag1 varchar(MAX) NOT NULL," & _
                 " " & vbTab & "SIDFlag2 uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NoteFlag2 varchar(MAX) NOT NULL," & _
                 " " & vbTab & "SIDFlag3 uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NoteFlag3 varchar(MAX) NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL," & _
                 "   UltimoProgressivoModifica int NOT NULL," & _
                 "   UltimoProgressivoSospensione int NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.StoricoChiamate)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_StoricoChiamate (SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto, TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura, DataApertura, SIDOperatoreApertura, SIDGuasto, NoteGuasto, SIDGruppoSupporto, DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione, SIDOperatoreSospensione, SIDSospensione, NoteSospensione, DataChiusura, SIDOperatoreChiusura, SIDRiparazione, NoteRiparazione, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDOperatoreModifica, DataModifica, UltimoProgressivoModifica, UltimoProgressivoSospensione)" & _
                 " " & vbTab & vbTab & "SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDHardware, NomeContatto, TelefonoContatto, EMailContatto, SIDContratto, SIDPriorità, SIDCopertura, DataApertura, SIDOperatoreApertura, SIDGuasto, CONVERT(varchar(MAX), NoteGuasto), SIDGruppoSupporto, DataAssegnazione, SIDOperatoreAssegnazione, SIDOperatoreAssegnato, DataSospensione, SIDOperatoreSospensione, SIDSospensione, CONVERT(varchar(MAX), NoteSospensione), DataChiusura, SIDOperatoreChiusura, SIDRiparazione, CONVERT(varchar(MAX), NoteRiparazione), SIDFlag1, CONVERT(varchar(MAX), NoteFlag1), SIDFlag2, CONVERT(varchar(MAX), NoteFlag2), SIDFlag3, CONVERT(varchar(MAX), NoteFlag3), SIDOperatoreModifica, DataModifica, 0, 0 FROM dbo.StoricoChiamate WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.StoricoChiamate" & _
                 " EXECUTE sp_rename N'dbo.Tmp_StoricoChiamate', N'StoricoChiamate', 'OBJECT'" & _
                 " ALTER TABLE dbo.StoricoChiamate ADD CONSTRAINT" & _
                 " " & vbTab & "PK_StoricoChiamate PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione," & _
                 " " & vbTab & "AnnoRiferimento," & _
                 " " & vbTab & "NumeroChiamata" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                ' Select goes only to Operatore1 and Operatore2. Operatore3 gets no select on this
                ' table, unlike every other table here.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore2 & "]"

                ' In the slot-9 copy, CONVERT of a NULL note yields NULL. The nullable
                ' NoteSospensione and NoteRiparazione columns of the rebuilt table accept that.
                ' NoteGuasto and the three NoteFlag columns are NOT NULL in both layouts, so they
                ' only ever receive values that were already non-null.
                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Call documents reuse the call key columns, so AnnoRiferimento is smallint and
            ' NumeroChiamata int here, as in StoricoChiamate. A document belongs to one call.
            ' Since the key ends with SIDDocumento, all documents of a call are contiguous in
            ' clustered order.
            Case CodiceOggetto25.StoricoChiamateDocumenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "StoricoChiamateDocumenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Documents are tied to a call through organization, year and call number.
                ' Changing a call's year or number leaves its documents under the old key.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[AnnoRiferimento] [smallint] NOT NULL," & _
                 vbTab & "[NumeroChiamata] [int] NOT NULL," & _
                 vbTab & "[SIDDocumento] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[NomeDocumento] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[IsLink] [bit] NOT NULL," & _
                 vbTab & "[ImageDocumento] [image] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_StoricoChiamateDocumenti] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [AnnoRiferimento] ASC," & _
                 vbTab & "  [NumeroChiamata] ASC," & _
                 vbTab & "  [SIDDocumento] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"

                ' Slot 9 moves ImageDocumento from image to varbinary(MAX). The key still ends
                ' with SIDDocumento, so each call can keep any number of documents, each with its
                ' own identifier.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_StoricoChiamateDocumenti" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "AnnoRiferimento smallint NOT NULL," & _
                 " " & vbTab & "NumeroChiamata int NOT NULL," & _
                 " " & vbTab & "SIDDocumento uniqueidentifier NOT NULL," & _
                 " " & vbTab & "NomeDocumento char(255) NOT NULL," & _
                 " " & vbTab & "IsLink bit NOT NULL," & _
                 " " & vbTab & "ImageDocumento varbinary(MAX) NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.StoricoChiamateDocumenti)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_StoricoChiamateDocumenti (SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica)" & _
                 " " & vbTab & vbTab & "SELECT SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDDocumento, NomeDocumento, IsLink, CONVERT(varbinary(MAX), ImageDocumento), SIDOperatoreModifica, DataModifica FROM dbo.StoricoChiamateDocumenti WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.StoricoChiamateDocumenti" & _
                 " EXECUTE sp_rename N'dbo.Tmp_StoricoChiamateDocumenti', N'StoricoChiamateDocumenti', 'OBJECT'" & _
                 " ALTER TABLE dbo.StoricoChiamateDocumenti ADD CONSTRAINT" & _
                 " " & vbTab & "PK_StoricoChiamateDocumenti PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione," & _
                 " " & vbTab & "AnnoRiferimento," & _
                 " " & vbTab & "NumeroChiamata," & _
                 " " & vbTab & "SIDDocumento" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The key is the call's three columns plus SIDServizioAccessorio. A clustered scan for
            ' one call therefore returns all of its accessory services together. The smallint
            ' quantity also accepts zero and negative values, since no check constraint is
            ' declared.
            Case CodiceOggetto25.StoricoChiamateServiziAccessori

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "StoricoChiamateServiziAccessori"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' ServizioAccessorioQuantità is smallint, at most 32767 per service per call. The
                ' key allows each accessory service once per call.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[AnnoRiferimento] [smallint] NOT NULL," & _
                 vbTab & "[NumeroChiamata] [int] NOT NULL," & _
                 vbTab & "[SIDServizioAccessorio] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[ServizioAccessorioQuantità] [smallint] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_StoricoChiamateServiziAccessori] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [AnnoRiferimento] ASC," & _
                 vbTab & "  [NumeroChiamata] ASC," & _
                 vbTab & "  [SIDServizioAccessorio] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Transfer history per hardware item. SIDPostazioneDa and SIDPostazioneA hold only the
            ' workstation identifier, not the six location columns that come before SIDPostazione
            ' in the Postazioni key. CausaleTrasferimento is char(100), compared
            ' case-insensitively.
            Case CodiceOggetto25.StoricoTrasferimenti

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "StoricoTrasferimenti"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The key ends with DataModifica, so one hardware item keeps one row per transfer
                ' time. Two transfers of the same item with the same DataModifica value collide.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDHardware] [uniqueidentifier] NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " [SIDPostazioneDa] [uniqueidentifier] NOT NULL," & _
                 " [SIDPostazioneA] [uniqueidentifier] NOT NULL," & _
                 " [CausaleTrasferimento] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " CONSTRAINT [PK_StoricoTrasferimenti] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDHardware] ASC," & _
                 "   [DataModifica] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Each flag type table holds a char(100) description per organization. StoricoChiamate
            ' stores the chosen SIDFlag1 together with a NoteFlag1 text, and both are NOT NULL
            ' there. Every call therefore names some Flag1 value and carries a note with it.
            Case CodiceOggetto25.TipiFlag1

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "TipiFlag1"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' TipiFlag1, TipiFlag2 and TipiFlag3 share one layout. Each flag list is scoped by
                ' organization.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneFlag1] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_TipiFlag1] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDFlag1] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            Case CodiceOggetto25.TipiFlag2

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "TipiFlag2"
                VersioneCreazione = New System.Version(2, 5, 0)

                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDFlag2] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneFlag2] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_TipiFlag2] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDFlag2] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' TipiFlag3 builds its CREATE with leading spaces where TipiFlag1 and TipiFlag2 use
            ' tabs. The resulting table matches them column for column, with SIDFlag3 and
            ' DescrizioneFlag3 in place of the Flag1 and Flag2 names.
            Case CodiceOggetto25.TipiFlag3

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "TipiFlag3"
                VersioneCreazione = New System.Version(2, 5, 0)

                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDFlag3] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneFlag3] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_TipiFlag3] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDFlag3] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Fault types are scoped by organization. StoricoChiamate stores SIDGuasto as NOT
            ' NULL, so every call needs a fault type.
            Case CodiceOggetto25.TipiGuasto

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "TipiGuasto"
                VersioneCreazione = New System.Version(2, 5, 0)

                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDGuasto] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneGuasto] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_TipiGuasto] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDGuasto] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Hardware types per organization, each with a TipoIcona image. ProduttoriHardware and
            ' ModelliHardware both key under SIDTipoHardware, so the type is the first level of
            ' the producer and model chain. Removing a type here leaves its producers and models
            ' untouched, since no foreign key is declared.
            Case CodiceOggetto25.TipiHardware

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "TipiHardware"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' The image column is NOT NULL, so every hardware type must store an icon value
                ' when it is inserted.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneTipoHardware] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[TipoIcona] [image] NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_TipiHardware] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDTipoHardware] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"

                ' Slot 9 moves TipoIcona from image to varbinary(MAX). DescrizioneTipoHardware
                ' loses its explicit collation in the rebuilt table and takes the database
                ' default.
                SQLScriptServicePack(9) = _
                 "BEGIN TRANSACTION" & _
                 " SET QUOTED_IDENTIFIER ON" & _
                 " SET ARITHABORT ON" & _
                 " SET NUMERIC_ROUNDABORT OFF" & _
                 " SET CONCAT_NULL_YIELDS_NULL ON" & _
                 " SET ANSI_NULLS ON" & _
                 " SET ANSI_PADDING ON" & _
                 " SET ANSI_WARNINGS ON" & _
                 " COMMIT" & _
                 " SET XACT_ABORT ON" & _
                 " BEGIN TRANSACTION" & _
                 " CREATE TABLE dbo.Tmp_TipiHardware" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione uniqueidentifier NOT NULL," & _
                 " " & vbTab & "SIDTipoHardware uniqueidentifier NOT NULL," & _
                 " " & vbTab & "DescrizioneTipoHardware char(100) NOT NULL," & _
                 " " & vbTab & "TipoIcona varbinary(MAX) NOT NULL," & _
                 " " & vbTab & "SIDOperatoreModifica varbinary(85) NOT NULL," & _
                 " " & vbTab & "DataModifica datetime NOT NULL" & _
                 " " & vbTab & ")  ON [PRIMARY]" & _
                 " " & vbTab & " TEXTIMAGE_ON [PRIMARY]" & _
                 " IF EXISTS(SELECT * FROM dbo.TipiHardware)" & _
                 " " & vbTab & " EXEC('INSERT INTO dbo.Tmp_TipiHardware (SIDOrganizzazione, SIDTipoHardware, DescrizioneTipoHardware, TipoIcona, SIDOperatoreModifica, DataModifica)" & _
                 " " & vbTab & vbTab & "SELECT SIDOrganizzazione, SIDTipoHardware, DescrizioneTipoHardware, CONVERT(varbinary(MAX), TipoIcona), SIDOperatoreModifica, DataModifica FROM dbo.TipiHardware WITH (HOLDLOCK TABLOCKX)')" & _
                 " DROP TABLE dbo.TipiHardware" & _
                 " EXECUTE sp_rename N'dbo.Tmp_TipiHardware', N'TipiHardware', 'OBJECT'" & _
                 " ALTER TABLE dbo.TipiHardware ADD CONSTRAINT" & _
                 " " & vbTab & "PK_TipiHardware PRIMARY KEY CLUSTERED" & _
                 " " & vbTab & "(" & _
                 " " & vbTab & "SIDOrganizzazione," & _
                 " " & vbTab & "SIDTipoHardware" & _
                 " " & vbTab & ") WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & _
                 " COMMIT"

                ' TipiHardware keeps the full three-role select grant. This string does not depend
                ' on the column layout, so the same text serves the slot-0 table and the table
                ' produced by the slot-9 rebuild, which keeps the same name through sp_rename.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Repair types are referenced from StoricoChiamate through SIDRiparazione, which is
            ' nullable there together with NoteRiparazione. DescrizioneRiparazione follows the
            ' database default collation rather than the Latin1_General_CI_AS used by most
            ' description columns here.
            Case CodiceOggetto25.TipiRiparazione

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "TipiRiparazione"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' DescrizioneRiparazione has no COLLATE clause and takes the database default
                ' collation.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 " [SIDRiparazione] [uniqueidentifier] NOT NULL," & _
                 " [DescrizioneRiparazione] [char](100) NOT NULL," & _
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 " [DataModifica] [datetime] NOT NULL," & _
                 " CONSTRAINT [PK_TipiRiparazione] PRIMARY KEY CLUSTERED " & _
                 "   (" & _
                 "   [SIDOrganizzazione] ASC," & _
                 "   [SIDRiparazione] ASC" & _
                 "   )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 " ) ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            Case CodiceOggetto25.TipiSospensione

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = "TipiSospensione"
                VersioneCreazione = New System.Version(2, 5, 0)

                ' Suspension types are scoped by organization. StoricoChiamate holds
                ' SIDSospensione as nullable, since only suspended calls have one.
                SQLScriptServicePack(0) = _
                 "CREATE TABLE [dbo].[" & NomeOggetto & "](" & _
                 vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[SIDSospensione] [uniqueidentifier] NOT NULL," & _
                 vbTab & "[DescrizioneSospensione] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
                 vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                 vbTab & "[DataModifica] [datetime] NOT NULL," & _
                 vbTab & "CONSTRAINT [PK_TipiSospensione] PRIMARY KEY CLUSTERED " & _
                 vbTab & "  (" & _
                 vbTab & "  [SIDOrganizzazione] ASC," & _
                 vbTab & "  [SIDSospensione] ASC" & _
                 vbTab & "  )WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]" & _
                 vbTab & ") ON [PRIMARY]"

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF EXISTS (" & _
                 "SELECT * FROM sys.objects" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]')" & _
                 " AND type in (N'U'))" & _
                 "DROP TABLE [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Like A_PrimaTabella, this returns only the type TABELLA and version 2.5.0, with
            ' every script empty.
            Case CodiceOggetto25.Z_UltimaTabella

                TipoOggettoDB = TipoOggetto.TABELLA
                NomeOggetto = ""
                VersioneCreazione = New System.Version(2, 5, 0)
                SQLScriptGrant = ""
                SQLScriptEliminazione = ""
                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' Select Case runs the first branch that matches. A named CodiceOggetto25 member
            ' listed above is served by its own branch even if its value lies in 69 to 229. The
            ' members listed after the two numeric ranges (A_PrimaView, the views and
            ' SPCostoCreaOModifica) are reached only if their values lie outside 69 to 247.
            Case 69 To 229

                ' Estraggo l'indice equivalente nello Schema 3
                ' (questo perchè gli indici non concordano tra le varie versioni degli schemi)
                CodiceEquivalente = CodiceEquivalenteSchema30(CodiceOggettoCorrente)

                ' For these codes the type, name and creation version come from the schema 3.0
                ' entry. VersioneCreazione therefore reports the schema 3.0 value, not 2.5.0, and
                ' editing the table cases in this file does not change what these codes return.
                TipoOggettoDB = OggettiDatabaseSchema(CodiceEquivalente).TipoOggetto
                ' The reads of name, type and the two versions sit outside any Try. If indexing
                ' OggettiDatabaseSchema throws for this code, the exception leaves the function
                ' and no record is returned. Only the ten slot copies below are wrapped so that a
                ' failure becomes an empty slot.
                NomeOggetto = OggettiDatabaseSchema(CodiceEquivalente).NomeOggetto
                VersioneInstallazione = OggettiDatabaseSchema(CodiceEquivalente).VersioneDiCreazione
                VersioneCreazione = OggettiDatabaseSchema(CodiceEquivalente).VersioneDiCreazione

                ' Each of the ten slots receives the same text, the schema 3.0 entry's slot 0. A
                ' caller reading slot 0 or slot 9 for these codes therefore gets identical SQL.
                ' The bound is the fixed 9, not VersioneSchema_internal.Build.
                For I = 0 To 9

                    Try
                        ' SQLScriptServicePack(0) of the entry is read again on every pass, so the
                        ' entry is looked up ten times. If one read throws, only that slot is set
                        ' to empty and the loop goes on with the next index.
                        SQLScriptServicePack(I) = OggettiDatabaseSchema(CodiceEquivalente).SQLScriptServicePack(0)
                    Catch ex As Exception
                        ' The caught exception is discarded: it is neither logged nor rethrown. A
                        ' failed read reaches the caller only as an empty string in that slot,
                        ' which looks the same as an entry whose slot 0 really is empty.
                        SQLScriptServicePack(I) = ""
                    End Try

                Next

                ' The grant, drop and assembly data also come from the schema 3.0 entry. The only
                ' field that keeps its 2.5 value is the code itself, because the return passes
                ' CodiceOggettoCorrente and not CodiceEquivalente.
                SQLScriptGrant = OggettiDatabaseSchema(CodiceEquivalente).SQLScriptGrant
                SQLScriptEliminazione = OggettiDatabaseSchema(CodiceEquivalente).SQLScriptEliminazione
                SqlAssemblyFile = OggettiDatabaseSchema(CodiceEquivalente).SqlAssemblyFile
                SqlAssemblyFileLine = OggettiDatabaseSchema(CodiceEquivalente).SqlAssemblyFileLine

            ' Codes 230 to 247 are resolved exactly as the range above, through
            ' CodiceEquivalenteSchema30 and the schema 3.0 entry it points to.
            Case 230 To 247

                ' The body of this branch is identical, line for line, to that of the 69 to 229
                ' range. Codes in either range therefore return records of the same shape, built
                ' entirely from the schema 3.0 entry except for the 2.5 code passed to the
                ' constructor.
                CodiceEquivalente = CodiceEquivalenteSchema30(CodiceOggettoCorrente)

                TipoOggettoDB = OggettiDatabaseSchema(CodiceEquivalente).TipoOggetto
                NomeOggetto = OggettiDatabaseSchema(CodiceEquivalente).NomeOggetto
                VersioneInstallazione = OggettiDatabaseSchema(CodiceEquivalente).VersioneDiCreazione
                VersioneCreazione = OggettiDatabaseSchema(CodiceEquivalente).VersioneDiCreazione

                For I = 0 To 9

                    Try
                        SQLScriptServicePack(I) = OggettiDatabaseSchema(CodiceEquivalente).SQLScriptServicePack(0)
                    Catch ex As Exception
                        SQLScriptServicePack(I) = ""
                    End Try

                Next

                SQLScriptGrant = OggettiDatabaseSchema(CodiceEquivalente).SQLScriptGrant
                SQLScriptEliminazione = OggettiDatabaseSchema(CodiceEquivalente).SQLScriptEliminazione
                SqlAssemblyFile = OggettiDatabaseSchema(CodiceEquivalente).SqlAssemblyFile
                SqlAssemblyFileLine = OggettiDatabaseSchema(CodiceEquivalente).SqlAssemblyFileLine

            ' Entry of type VIEW with no name and no scripts.
            Case CodiceOggetto25.A_PrimaView

                TipoOggettoDB = TipoOggetto.VIEW
                NomeOggetto = ""
                VersioneCreazione = New System.Version(2, 5, 0)
                SQLScriptGrant = ""
                SQLScriptEliminazione = ""
                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            Case CodiceOggetto25.VWStoricoChiamateAssegnateAMe

                TipoOggettoDB = TipoOggetto.VIEW
                NomeOggetto = "VWStoricoChiamateAssegnateAMe"
                ' Created in 2.5.6, later than the 2.5.0 tables. The view reads Organizzazioni, so
                ' that table must exist before this script runs.
                VersioneCreazione = New System.Version(2, 5, 6)

                ' Slots 0 to 9 all receive this same CREATE VIEW text, so whichever slot is used,
                ' the view has the same definition. CREATE VIEW must be the only statement in its
                ' batch, so nothing may be joined to the front of this string.
                SQLScriptServicePack(0) = _
                 "CREATE VIEW [dbo].[" & NomeOggetto & "] AS SELECT SIDOrganizzazione FROM Organizzazioni"
                ' Slots 1 to 9 receive the same string object as slot 0. .NET strings are
                ' immutable, so assigning a new text to one slot later cannot change what the
                ' other slots hold.
                SQLScriptServicePack(1) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(2) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(3) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(4) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(5) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(6) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(7) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(8) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(9) = _
                 SQLScriptServicePack(0)

                ' Select is granted to Public, so every database user can query this view. The
                ' other views limit select to support roles.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]"

                ' The check uses sys.views, so DROP VIEW runs only when an object of that name
                ' exists and is a view.
                SQLScriptEliminazione = _
                 "IF  EXISTS (" & _
                 "SELECT * FROM sys.views" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]'))" & _
                 " DROP VIEW [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The second of the three views created at 2.5.6. Its ten slots all hold one CREATE
            ' VIEW text, and unlike VWStoricoChiamateAssegnateAMe its select grant does not go to
            ' Public.
            Case CodiceOggetto25.VWStoricoChiamateNonAssegnateEAssegnateAMe

                TipoOggettoDB = TipoOggetto.VIEW
                NomeOggetto = "VWStoricoChiamateNonAssegnateEAssegnateAMe"
                VersioneCreazione = New System.Version(2, 5, 6)

                SQLScriptServicePack(0) = _
                 "CREATE VIEW [dbo].[" & NomeOggetto & "] AS SELECT SIDOrganizzazione FROM Organizzazioni"
                SQLScriptServicePack(1) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(2) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(3) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(4) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(5) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(6) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(7) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(8) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(9) = _
                 SQLScriptServicePack(0)

                ' Only Operatore3 gets select on this view. Operatore1 and Operatore2 are not
                ' granted it.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore3 & "]"

                ' Expanded, this drop reads IF  EXISTS (SELECT * FROM sys.views WHERE object_id =
                ' OBJECT_ID(N'[dbo].[VWStoricoChiamateNonAssegnateEAssegnateAMe]')) DROP VIEW
                ' [dbo].[VWStoricoChiamateNonAssegnateEAssegnateAMe]. The double space after IF is
                ' ordinary whitespace.
                SQLScriptEliminazione = _
                 "IF  EXISTS (" & _
                 "SELECT * FROM sys.views" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]'))" & _
                 " DROP VIEW [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The third of the three views introduced at 2.5.6. Its CREATE text is copied into all
            ' ten slots like the others, and its drop tests sys.views before DROP VIEW runs.
            Case CodiceOggetto25.VWStoricoChiamateChiuse

                TipoOggettoDB = TipoOggetto.VIEW
                NomeOggetto = "VWStoricoChiamateChiuse"
                VersioneCreazione = New System.Version(2, 5, 6)

                SQLScriptServicePack(0) = _
                 "CREATE VIEW [dbo].[" & NomeOggetto & "] AS SELECT SIDOrganizzazione FROM Organizzazioni"
                SQLScriptServicePack(1) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(2) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(3) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(4) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(5) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(6) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(7) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(8) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(9) = _
                 SQLScriptServicePack(0)

                ' As with the view above, select goes to Operatore3 alone.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore3 & "]"

                SQLScriptEliminazione = _
                 "IF  EXISTS (" & _
                 "SELECT * FROM sys.views" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]'))" & _
                 " DROP VIEW [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The first of the two views created at 2.5.8. Both write one CREATE VIEW text into
            ' slots 0 to 9 and use the sys.views drop pattern of the 2.5.6 views.
            Case CodiceOggetto25.VWGruppiSupportoOperatori

                TipoOggettoDB = TipoOggetto.VIEW
                NomeOggetto = "VWGruppiSupportoOperatori"
                ' Created in 2.5.8, after the StoricoChiamate views of 2.5.6.
                VersioneCreazione = New System.Version(2, 5, 8)

                SQLScriptServicePack(0) = _
                 "CREATE VIEW [dbo].[" & NomeOggetto & "] AS SELECT SIDOrganizzazione FROM Organizzazioni"
                SQLScriptServicePack(1) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(2) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(3) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(4) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(5) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(6) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(7) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(8) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(9) = _
                 SQLScriptServicePack(0)

                ' This view grants select to all three support roles, like the tables.
                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF  EXISTS (" & _
                 "SELECT * FROM sys.views" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]'))" & _
                 " DROP VIEW [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' The second 2.5.8 view. It has the same grant, drop and slot pattern as
            ' VWGruppiSupportoOperatori, differing only in the name spliced into each string.
            Case CodiceOggetto25.VWGruppiSupportoOperatoriSoloIo

                TipoOggettoDB = TipoOggetto.VIEW
                NomeOggetto = "VWGruppiSupportoOperatoriSoloIo"
                VersioneCreazione = New System.Version(2, 5, 8)

                SQLScriptServicePack(0) = _
                 "CREATE VIEW [dbo].[" & NomeOggetto & "] AS SELECT SIDOrganizzazione FROM Organizzazioni"
                SQLScriptServicePack(1) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(2) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(3) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(4) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(5) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(6) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(7) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(8) = _
                 SQLScriptServicePack(0)
                SQLScriptServicePack(9) = _
                 SQLScriptServicePack(0)

                SQLScriptGrant = _
                 "grant view definition on [dbo].[" & NomeOggetto & "] to [" & OperatoreDBO & "]" & vbCr & _
                 "grant select on [dbo].[" & NomeOggetto & "] to [" & Operatore1 & "], [" & Operatore3 & "], [" & Operatore2 & "]"

                SQLScriptEliminazione = _
                 "IF  EXISTS (" & _
                 "SELECT * FROM sys.views" & _
                 " WHERE object_id = OBJECT_ID(N'[dbo].[" & NomeOggetto & "]'))" & _
                 " DROP VIEW [dbo].[" & NomeOggetto & "]"

                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

            ' This branch sets no slot, no script and no clearing loop. Its record carries only a
            ' type, version 2.5.0 and empty text, its slots 0 to 9 keep the top reset, and any
            ' slot above 9 stays Nothing when Build exceeds 9.
            Case CodiceOggetto25.SPCostoCreaOModifica

                TipoOggettoDB = TipoOggetto.VIEW
                NomeOggetto = ""
                VersioneCreazione = New System.Version(2, 5, 0)
                SQLScriptGrant = ""
                SQLScriptEliminazione = ""
                SqlAssemblyFile = ""
                SqlAssemblyFileLine = 0

        End Select

        ' The code is returned as Short, so every CodiceOggetto25 value must fit in 16 bits; the
        ' values handled here go up to 247. VersioneAggiornamento is 0.0.0 for every code, because
        ' no branch assigns it.
        Return New SchemaOggettoDataBase(TipoOggettoDB, CShort(CodiceOggettoCorrente), NomeOggetto, SqlAssemblyFile, SqlAssemblyFileLine, SQLScriptServicePack, SQLScriptGrant, SQLScriptEliminazione, VersioneSchema_internal, VersioneCreazione, VersioneAggiornamento)

    End Function

#End Region

End Class
