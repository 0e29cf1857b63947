''' <summary> Tabella dei possibili valori associati ad una colonna di tipo Flag1 di una tabella Hardware </summary>
Public Class Tabella_TipiFlag1Hardware
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Receives the schema version being scripted and hands it to the base class before the fields
    ''' that identify this object are set.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' Marks the object as a table and sets the name that every script below reuses: in the
        ' DDL, in the primary key name and in the printed messages.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiFlag1Hardware"
        ' The creation version 3.0.2 matches the earliest schema region this class overrides.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Returns two GRANT statements separated by a carriage return. View definition goes to
    ''' UtentiPublic, and select goes to the supervisor, operator and call-center roles. No insert
    ''' or update rights are granted here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sScript As String
            sScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sScript += "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
            Return sScript
        End Get
    End Property

#Region "Schema 3.0.2"

    ''' <summary>
    ''' Returns only the parenthesised column list, starting with " (", so a caller appends it
    ''' directly after "CREATE TABLE dbo.&lt;name&gt;".
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDFlag1Hardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneFlag1Hardware] [char](100) NOT NULL,"
        ' varbinary(85) is the size of the value suser_sid() returns, and the seeding step in
        ' ScriptServicePack_3_0_2 stores that value here.
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL,"
        sScript += vbTab & ") ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The clustered primary key on (SIDOrganizzazione, SIDFlag1Hardware) lets a flag identifier
    ''' appear once per organization. With IGNORE_DUP_KEY = OFF, inserting an existing pair raises
    ''' an error instead of being skipped. The constraint is named after the table, for example
    ''' PK_TipiFlag1Hardware.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += "  [SIDOrganizzazione] ASC,"
        sScript += "  [SIDFlag1Hardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Builds the whole 3.0.2 step as one string inside a transaction. When no object with this
    ''' name exists, it creates the table, adds its key and seeds one row per organization.
    ''' Otherwise it only prints a message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        ' The base method's return value is discarded; the script returned is built entirely
        ' below.
        MyBase.ScriptServicePack_3_0_2()

        ' cVersion.ToString gives "3.0.2", so the message reads "Version 3.0.2 - Creazione oggetto
        ' TipiFlag1Hardware".
        Dim cVersion As New System.Version(3, 0, 2)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_2()

        Dim sScript As String = "  BEGIN TRANSACTION"
        ' Both sides are upper-cased, so the match ignores case. The lookup covers every object in
        ' sys.objects, whatever its type or schema.
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The key is added in the next statement of the same branch, so the table is already keyed
        ' before any row is seeded.
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne
        sScript += "       " & sAggiuntaConstraint
        ' The seeding runs inside EXEC(...), so it is compiled only when this branch executes,
        ' after the CREATE TABLE above. Every single quote inside is doubled because the whole
        ' block is one string literal.
        sScript += "       EXEC('"
        sScript += "         DECLARE @SIDOrganizzazione uniqueidentifier"
        ' The read-only cursor walks every row of Organizzazioni. With three organizations the
        ' table ends with three rows; with none it stays empty.
        sScript += "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
        sScript += "         OPEN Cursore"
        sScript += "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        sScript += "         WHILE @@FETCH_STATUS = 0"
        sScript += "           BEGIN"
        sScript += "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDFlag1Hardware, DescrizioneFlag1Hardware, SIDOperatoreModifica, DataModifica)"
        ' Each organization gets the same fixed identifier literal, the description from the
        ' resource Flag_hardware_predefinito, the current login's SID and the current date. The
        ' composite key accepts the repeated identifier because SIDOrganizzazione differs on each
        ' row.
        sScript += "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Flag_hardware_predefinito & "'', suser_sid(), getdate())"
        sScript += "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        sScript += "           END"
        sScript += "         CLOSE Cursore"
        ' Deallocating releases the cursor name Cursore, which the Flag2 table's seeding block
        ' declares as well.
        sScript += "         DEALLOCATE Cursore"
        sScript += "         ')"
        sScript += "     END"
        ' On an existing table this step changes nothing and seeds nothing; it only prints a
        ' message.
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sScript += "     END"
        ' Both branches reach this COMMIT, which closes the transaction opened at the top of the
        ' script.
        sScript += " COMMIT"

        Return sScript
    End Function

#End Region

#Region "Schema 3.5.0"

    ''' <summary>
    ''' Same columns as 3.0.2, plus SwDisabled bit NOT NULL placed between the description and the
    ''' operator columns. This list is used both for a fresh table and for the Tmp_ copy.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDFlag1Hardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneFlag1Hardware] [char](100) NOT NULL,"
        sScript += vbTab & "[SwDisabled] [bit] NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL"
        sScript += vbTab & ") ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The key is identical to the 3.0.2 one, so a rebuilt table ends with the same constraint it
    ''' had before.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += "  [SIDOrganizzazione] ASC,"
        sScript += "  [SIDFlag1Hardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Creates the table directly when it is absent. Otherwise it rebuilds it in five steps: create
    ''' a Tmp_ table with the new columns, copy the rows, drop the old table, rename the copy and
    ''' add the key again. New tables are not seeded in this step.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' As in 3.0.2, the base result is not used.
        MyBase.ScriptServicePack_3_5_0()

        Dim cVersion As New System.Version(3, 5, 0)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        ' With XACT_ABORT ON, any run-time error rolls back the whole transaction. A failure
        ' between DROP TABLE and sp_rename therefore cannot leave the database without this table.
        Dim sScript As String = "  SET XACT_ABORT ON"
        sScript += "  BEGIN TRANSACTION"
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne
        sScript += "       " & sAggiuntaConstraint
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The Tmp_ table reuses the same column list as a fresh creation, so after the rename it
        ' matches a newly created table.
        sScript += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sCreazioneColonne
        ' Rows are copied only when the old table has any; an empty table is simply replaced.
        sScript += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The INSERT is dynamic so it is compiled only at run time, when the Tmp_ table it targets
        ' exists.
        sScript += "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFlag1Hardware,"
        sScript += "                 DescrizioneFlag1Hardware, SwDisabled, SIDOperatoreModifica, DataModifica)"
        sScript += "                 SELECT SIDOrganizzazione, SIDFlag1Hardware,"
        ' The literal 0 fills SwDisabled for every copied row, since the old table has no such
        ' column and the new one is NOT NULL.
        sScript += "                   DescrizioneFlag1Hardware, 0, SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK TABLOCKX takes an exclusive table lock held until COMMIT, so no other session
        ' can change rows between the copy and the drop.
        sScript += "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' Dropping the old table also removes its PK_ constraint, which frees that name for the
        ' ALTER below.
        sScript += "       DROP TABLE dbo." & NomeOggetto
        sScript += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added only after the rename. The constraint name would clash while the old
        ' table still existed, and the ALTER targets dbo.<name>, which exists again only now.
        sScript += "       " & sAggiuntaConstraint
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function

#End Region

End Class


''' <summary> Tabella dei possibili valori associati ad una colonna di tipo Flag2 di una tabella Hardware </summary>
Public Class Tabella_TipiFlag2Hardware
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same construction as the Flag1 table, with the name TipiFlag2Hardware and creation version
    ''' 3.0.2.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiFlag2Hardware"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Same grants as the Flag1 table: view definition to UtentiPublic and select to the three
    ''' LanleRix roles.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sScript As String
            sScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sScript += "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
            Return sScript
        End Get
    End Property

#Region "Schema 3.0.2"

    ''' <summary>
    ''' Mirrors the Flag1 3.0.2 columns, with Flag2 column names.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDFlag2Hardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneFlag2Hardware] [char](100) NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL,"
        sScript += vbTab & ") ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The key (SIDOrganizzazione, SIDFlag2Hardware) allows one row per flag identifier within each
    ''' organization.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += "  [SIDOrganizzazione] ASC,"
        sScript += "  [SIDFlag2Hardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Same flow as the Flag1 3.0.2 step: create, key and seed when absent, otherwise only print.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()

        Dim cVersion As New System.Version(3, 0, 2)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_2()

        Dim sScript As String = "  BEGIN TRANSACTION"
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne
        sScript += "       " & sAggiuntaConstraint
        ' The doubled quotes inside the EXEC block become single quotes when the inner batch runs.
        sScript += "       EXEC('"
        sScript += "         DECLARE @SIDOrganizzazione uniqueidentifier"
        sScript += "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
        sScript += "         OPEN Cursore"
        sScript += "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        sScript += "         WHILE @@FETCH_STATUS = 0"
        sScript += "           BEGIN"
        sScript += "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDFlag2Hardware, DescrizioneFlag2Hardware, SIDOperatoreModifica, DataModifica)"
        ' Each organization receives the same fixed identifier and the same resource description
        ' used for the Flag1 table.
        sScript += "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Flag_hardware_predefinito & "'', suser_sid(), getdate())"
        sScript += "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        sScript += "           END"
        sScript += "         CLOSE Cursore"
        sScript += "         DEALLOCATE Cursore"
        sScript += "         ')"
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function

#End Region

#Region "Schema 3.5.0"

    ''' <summary>
    ''' Adds SwDisabled, as the Flag1 3.5.0 list does.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDFlag2Hardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneFlag2Hardware] [char](100) NOT NULL,"
        sScript += vbTab & "[SwDisabled] [bit] NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL"
        sScript += vbTab & ") ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The key is unchanged from 3.0.2, so the rebuilt table keeps the same constraint.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += "  [SIDOrganizzazione] ASC,"
        sScript += "  [SIDFlag2Hardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Same rebuild sequence as the Flag1 3.5.0 step: Tmp_ table, copy, drop, rename, key.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim cVersion As New System.Version(3, 5, 0)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        ' XACT_ABORT makes any error roll back the drop and rename together with the rest of the
        ' step.
        Dim sScript As String = "  SET XACT_ABORT ON"
        sScript += "  BEGIN TRANSACTION"
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne
        sScript += "       " & sAggiuntaConstraint
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The Tmp_ copy gets the 3.5.0 columns, including SwDisabled.
        sScript += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sCreazioneColonne
        sScript += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        sScript += "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFlag2Hardware,"
        sScript += "                 DescrizioneFlag2Hardware, SwDisabled, SIDOperatoreModifica, DataModifica)"
        sScript += "                 SELECT SIDOrganizzazione, SIDFlag2Hardware,"
        sScript += "                   DescrizioneFlag2Hardware, 0, SIDOperatoreModifica, DataModifica"
        ' The exclusive lock is held until COMMIT, so the copied rows cannot change before the old
        ' table is dropped.
        sScript += "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        sScript += "       DROP TABLE dbo." & NomeOggetto
        ' After the rename, the ALTER below again finds dbo.TipiFlag2Hardware and adds
        ' PK_TipiFlag2Hardware.
        sScript += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        sScript += "       " & sAggiuntaConstraint
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function

#End Region

End Class

''' <summary> Modelli hardware </summary>
Public Class Tabella_ModelliHardware
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The creation version is 2.5.0, while the earliest schema region overridden here is 2.5.9.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ModelliHardware"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Unlike the flag tables, select is granted to UtentiPublic rather than to the LanleRix roles.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sScript As String
            sScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sScript += "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return sScript
        End Get
    End Property

#Region "Schema 2.5.9"

    ''' <summary>
    ''' DescrizioneModello carries an explicit Latin1_General_CI_AS collation, so comparisons on it
    ''' ignore case.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDModelloHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneModello] [char](100) COLLATE Latin1_General_CI_AS NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL,"
        sScript += " ) ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The four-column key makes a model identifier unique only within one organization, hardware
    ''' type and producer combination.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += vbTab & "  [SIDOrganizzazione] ASC,"
        sScript += vbTab & "  [SIDTipoHardware] ASC,"
        sScript += vbTab & "  [SIDProduttoreHardware] ASC,"
        sScript += vbTab & "  [SIDModelloHardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Creates the keyed table when it is absent; an existing table is left unchanged.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim cVersion As New System.Version(2, 5, 9)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        Dim sScript As String = "  BEGIN TRANSACTION"
        ' NomeOggetto_inherited.ToUpper upper-cases the name just as UCase(NomeOggetto) does
        ' elsewhere, so the case-insensitive match is the same.
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column list and the constraint are joined directly: "... ) ON [PRIMARY] ALTER TABLE
        ' dbo.ModelliHardware ADD CONSTRAINT ...". The leading space of the constraint text keeps
        ' the two statements apart.
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne & sAggiuntaConstraint
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function

#End Region

#Region "Schema 3.0.0"

    ''' <summary>
    ''' Adds PartNumber char(50) and NoteModello varchar(MAX), both NOT NULL. DescrizioneModello has
    ''' no COLLATE clause here, so it takes the database default collation.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDModelloHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneModello] [char](100) NOT NULL,"
        sScript += " [PartNumber] [char](50) NOT NULL,"
        sScript += " [NoteModello] [varchar](MAX) NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL"
        sScript += vbTab & ") ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The four-column key is the same as in 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += "  [SIDOrganizzazione] ASC,"
        sScript += "  [SIDTipoHardware] ASC,"
        sScript += "  [SIDProduttoreHardware] ASC,"
        sScript += "  [SIDModelloHardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Creates the table when it is absent. Otherwise it rebuilds it through Tmp_ so the two new
    ''' NOT NULL columns can be filled for existing rows.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()

        Dim cVersion As New System.Version(3, 0, 0)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()

        ' XACT_ABORT ON rolls back every step if one fails, so the drop and the rename either both
        ' happen or neither does.
        Dim sScript As String = "  SET XACT_ABORT ON"
        sScript += "  BEGIN TRANSACTION"
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne
        sScript += "       " & sAggiuntaConstraint
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Version " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The Tmp_ table receives the full 3.0.0 column list.
        sScript += "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sCreazioneColonne
        sScript += "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' Dynamic SQL defers compiling the copy until the Tmp_ table exists.
        sScript += " " & vbTab & "      EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
        sScript += "         DescrizioneModello, PartNumber, NoteModello, SIDOperatoreModifica, DataModifica)"
        ' In the VB string, '''' becomes '' inside the EXEC literal, which the inner batch reads
        ' as an empty string. Copied rows therefore get empty PartNumber and NoteModello values.
        sScript += " " & vbTab & vbTab & "    SELECT SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneModello, '''', '''', SIDOperatoreModifica, DataModifica"
        ' The exclusive table lock lasts until COMMIT, so rows cannot change between the copy and
        ' the drop.
        sScript += "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        sScript += "       DROP TABLE dbo." & NomeOggetto
        sScript += "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added after the old table and its PK_ModelliHardware constraint are gone,
        ' avoiding a clash with that name.
        sScript += "       " & sAggiuntaConstraint
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function

#End Region

End Class

''' <summary> Produttori hardware </summary>
Public Class Tabella_ProduttoriHardware
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The creation version is 2.5.0, as for the models table.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ProduttoriHardware"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Select goes to UtentiPublic, as for the models table.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sScript As String
            sScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sScript += "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return sScript
        End Get
    End Property

#Region "Schema 2.5.9"

    ''' <summary>
    ''' DescrizioneProduttore uses the case-insensitive Latin1_General_CI_AS collation.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneProduttore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL,"
        sScript += " ) ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The three-column key makes a producer identifier unique within each organization and
    ''' hardware type.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += vbTab & "  [SIDOrganizzazione] ASC,"
        sScript += vbTab & "  [SIDTipoHardware] ASC,"
        sScript += vbTab & "  [SIDProduttoreHardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Creates the keyed table only when absent; an existing table just gets a message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim cVersion As New System.Version(2, 5, 9)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        Dim sScript As String = "  BEGIN TRANSACTION"
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column list and the constraint are concatenated directly, as in the models 2.5.9
        ' step.
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne & sAggiuntaConstraint
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function

#End Region

#Region "Schema 3.0.0"

    ''' <summary>
    ''' Drops the explicit collation on DescrizioneProduttore; the other columns keep their 2.5.9
    ''' types.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDTipoHardware][uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDProduttoreHardware][uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneProduttore][char](100) NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica][datetime] NOT NULL"
        sScript += vbTab & ") ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The key columns are the same as in 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += "  [SIDOrganizzazione] ASC,"
        sScript += "  [SIDTipoHardware] ASC,"
        sScript += "  [SIDProduttoreHardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' Unlike the models table, this step has no rebuild branch: the column text is used only when
    ''' the table does not exist yet.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()

        Dim cVersion As New System.Version(3, 0, 0)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()

        Dim sScript As String = "  BEGIN TRANSACTION"
        ' The name is matched case-insensitively through ToUpper, as in the 2.5.9 step.
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne & sAggiuntaConstraint
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function
#End Region

#Region "Schema 3.5.0"

    ''' <summary>
    ''' DescrizioneProduttore is nchar(100) here, a Unicode fixed-length column of 100 characters.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim sScript As String = ""
        sScript += " ("
        sScript += vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[SIDProduttoreHardware] [uniqueidentifier] NOT NULL,"
        sScript += vbTab & "[DescrizioneProduttore] [nchar](100) NOT NULL,"
        sScript += vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sScript += vbTab & "[DataModifica] [datetime] NOT NULL"
        sScript += vbTab & ") ON [PRIMARY]"
        Return sScript
    End Function

    ''' <summary>
    ''' The three-column key is unchanged from 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim sScript As String = ""
        sScript = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sScript += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sScript += "  ("
        sScript += "  [SIDOrganizzazione] ASC,"
        sScript += "  [SIDTipoHardware] ASC,"
        sScript += "  [SIDProduttoreHardware] ASC"
        sScript += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sScript
    End Function

    ''' <summary>
    ''' The nchar list is applied only when the table is created here. An existing table is not
    ''' rebuilt, so its columns keep the types they already have.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim cVersion As New System.Version(3, 5, 0)
        Dim sCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim sScript As String = "  BEGIN TRANSACTION"
        sScript += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' A fresh table is created and keyed in this single concatenated statement pair.
        sScript += "       CREATE TABLE dbo." & NomeOggetto & sCreazioneColonne & sAggiuntaConstraint
        sScript += "     END"
        sScript += "   ELSE"
        sScript += "     BEGIN"
        sScript += "       PRINT 'Versione " & cVersion.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sScript += "     END"
        sScript += " COMMIT"

        Return sScript
    End Function
#End Region
End Class
