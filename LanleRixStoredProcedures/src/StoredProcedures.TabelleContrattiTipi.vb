
#Region " TABELLE "

'----------------------------------------------------------------------------
' dbo.ContrattiTipiCoperturaPeriodi
'----------------------------------------------------------------------------
Public Class Tabella_ContrattiTipiCoperturaPeriodi
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Registers this table with the base class: the object type, the name that every script below
    ''' splices into its SQL, and 2.5.0 as the schema version in which the table first appears. The
    ''' schema version passed in goes straight to the base constructor.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ContrattiTipiCoperturaPeriodi"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Builds the permission script as two GRANT statements: view definition goes to the
    ''' public-users role, and select goes to the three role names held by the base class. For a
    ''' table named X the result reads grant view definition on [dbo].[X] to [...], then grant
    ''' select on [dbo].[X] to [...], [...], [...].
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strScript As String = ""
            ' The carriage return is the only separator between the two GRANT statements. The
            ' second statement has no trailing separator.
            strScript &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strScript &= "grant select on [dbo].[" & NomeOggetto & "] to " _
                & "[" & SupervisoriLanleRix & "], " _
                & "[" & OperatoriLanleRix & "], " _
                & "[" & CallCenterLanleRix & "]"
            Return strScript
        End Get
    End Property

#Region " VERSIONE 2.5.9 "

    ''' <summary>
    ''' Returns only the parenthesised column list, starting with a space, so the caller can append
    ''' it directly after CREATE TABLE dbo.&lt;name&gt;. All eight columns are NOT NULL, so any
    ''' insert must supply every value.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDCopertura] [uniqueidentifier] NOT NULL,"
        strScript &= "	[GiornoDellaSettimana] [tinyint] NOT NULL,"
        strScript &= "	[OraInizio] [datetime] NOT NULL,"
        strScript &= "	[OraFine] [datetime] NOT NULL,"
        strScript &= "	[SIDOperatore] [varbinary](85) NOT NULL,"
        strScript &= "	[DataModifica] [datetime] NOT NULL"
        strScript &= " ) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Returns a separate ALTER TABLE statement instead of an inline key, so the caller appends it
    ''' after the column list and it runs once the table exists. The clustered key spans six
    ''' columns, so two rows with the same organisation, contract, coverage and weekday differ only
    ''' by OraInizio and OraFine.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "	  [SIDOrganizzazione] ASC,"
        strScript &= "	  [SIDContratto] ASC,"
        strScript &= "	  [SIDCopertura] ASC,"
        strScript &= "	  [GiornoDellaSettimana] ASC,"
        strScript &= "	  [OraInizio] ASC,"
        strScript &= "	  [OraFine] ASC"
        ' IGNORE_DUP_KEY OFF makes an insert that duplicates a key fail as a whole instead of
        ' silently skipping the row. Row and page locks are both allowed, and with
        ' STATISTICS_NORECOMPUTE OFF the index statistics keep being updated automatically.
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Produces the 2.5.9 step. When no object with the table's name exists, it creates the table
    ''' and its key. Otherwise it only prints that nothing changed, so running it against a database
    ''' that already has the table leaves the data untouched.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The base implementation runs first; only the string built here is returned to the
        ' caller.
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneDest As New Version(2, 5, 9)
        Dim strColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim strConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        ' The existence test compares upper-cased names in sys.objects, so it ignores case and
        ' matches any object with that name whatever its type or schema. Statements are joined
        ' only by spaces, e.g. CREATE TABLE dbo.X ( ... ) ON [PRIMARY] ALTER TABLE dbo.X ADD
        ' CONSTRAINT PK_X ..., which T-SQL accepts as two statements.
        Dim strScript As String = "" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" _
            & "     END" _
            & " COMMIT"
        '--
        Return strScript
    End Function

#End Region

#Region " VERSIONE 3.0.2 "

    ''' <summary>
    ''' Same column list as 2.5.9, because the table shape does not change in 3.0.2.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDCopertura] [uniqueidentifier] NOT NULL,"
        strScript &= "	[GiornoDellaSettimana] [tinyint] NOT NULL,"
        strScript &= "	[OraInizio] [datetime] NOT NULL,"
        strScript &= "	[OraFine] [datetime] NOT NULL,"
        strScript &= "	[SIDOperatore] [varbinary](85) NOT NULL,"
        strScript &= "	[DataModifica] [datetime] NOT NULL"
        strScript &= " ) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Same six-column clustered key as 2.5.9. It is repeated so that a database reaching this step
    ''' without the table gets it with its key.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "  [SIDOrganizzazione] ASC,"
        strScript &= "  [SIDContratto] ASC,"
        strScript &= "  [SIDCopertura] ASC,"
        strScript &= "  [GiornoDellaSettimana] ASC,"
        strScript &= "  [OraInizio] ASC,"
        strScript &= "  [OraFine] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Creates the table with its key when absent. When present, it rewrites SIDCopertura for rows
    ''' that still carry the fixed GUID literal, copying in the row's own SIDContratto. Example: a
    ''' row with SIDContratto A and SIDCopertura equal to the literal ends with SIDCopertura A, and
    ''' rows with any other SIDCopertura are untouched.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()
        Dim VersioneDest As New Version(3, 0, 2)
        Dim strColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim strConstraint As String = ScriptAggiuntaConstraint_3_0_2()

        ' SIDCopertura is part of the primary key, so an update that would produce a key already
        ' present in the table raises an error inside the transaction.
        Dim strScript As String = "" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto.ToUpper & "')" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne _
            & "       " & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'" _
            & "       UPDATE ContrattiTipiCoperturaPeriodi" _
            & "         SET SIDCopertura = SIDContratto" _
            & "         WHERE SIDCopertura = '00000000-0000-0000-0000-000000000001'" _
            & "     END" _
            & " COMMIT"
        '--
        Return strScript
    End Function

#End Region

#Region " VERSIONE 3.5.0 "

    ''' <summary>
    ''' Version 3.5.0 adds SIDFornitore after SIDOrganizzazione and names the operator column
    ''' SIDOperatoreModifica instead of SIDOperatore. The same list serves both the fresh create and
    ''' the temporary copy table in the upgrade branch.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDFornitore] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDCopertura] [uniqueidentifier] NOT NULL,"
        strScript &= "	[GiornoDellaSettimana] [tinyint] NOT NULL,"
        strScript &= "	[OraInizio] [datetime] NOT NULL,"
        strScript &= "	[OraFine] [datetime] NOT NULL,"
        strScript &= "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        strScript &= "	[DataModifica] [datetime] NOT NULL"
        strScript &= " ) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' The key now leads with SIDOrganizzazione and SIDFornitore, so the clustered order groups
    ''' rows by both before contract and coverage.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "  [SIDOrganizzazione] ASC,"
        strScript &= "  [SIDFornitore] ASC,"
        strScript &= "  [SIDContratto] ASC,"
        strScript &= "  [SIDCopertura] ASC,"
        strScript &= "  [GiornoDellaSettimana] ASC,"
        strScript &= "  [OraInizio] ASC,"
        strScript &= "  [OraFine] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Rebuilds the table instead of altering it. Existing rows are copied into a Tmp_ table with
    ''' the 3.5.0 shape, the old table is dropped, the copy is renamed into its place, and only then
    ''' is the key added. That order matters: the name PK_&lt;name&gt; becomes free only once the
    ''' old table and its constraint are gone, and the ALTER TABLE must target the renamed table.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim VersioneDest As New Version(3, 5, 0)
        Dim strColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim strConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        ' SET XACT_ABORT ON makes any run-time error roll back the whole transaction, so a failed
        ' copy cannot leave the old table dropped and the new one half-filled.
        Dim strScript As String = "" _
            & "  SET XACT_ABORT ON" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne _
            & "       " & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & strColonne
        ' An empty source table skips the copy but still goes through drop, rename and key
        ' creation. The result is an empty table with the new shape.
        strScript &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        ' The INSERT runs through EXEC as its own batch and is compiled only when reached. Its
        ' column references are therefore resolved against the tables as they exist at that
        ' moment, not when the whole script is parsed. Quotes inside the EXEC string must be
        ' doubled.
        strScript &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " ("
        strScript &= "           SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura,"
        strScript &= "           GiornoDellaSettimana, OraInizio, OraFine,"
        strScript &= "           SIDOperatoreModifica, DataModifica)"
        ' The doubled quotes become single quotes inside the dynamic SQL, so every copied row
        ' receives the GUID_SISTEMA_internal value as its SIDFornitore. The old SIDOperatore
        ' column feeds the renamed SIDOperatoreModifica.
        strScript &= "         SELECT SIDOrganizzazione, ''" & GUID_SISTEMA_internal.ToString & "'', SIDContratto, SIDCopertura,"
        strScript &= "           GiornoDellaSettimana, OraInizio, OraFine,"
        strScript &= "           SIDOperatore, DataModifica"
        ' HOLDLOCK TABLOCKX takes an exclusive table lock held until the end of the transaction,
        ' so no other session can change the source rows between the copy and the drop.
        strScript &= "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        strScript &= "       DROP TABLE dbo." & NomeOggetto
        ' sp_rename gives the copy the original name. The ALTER TABLE that follows uses that name,
        ' so it must come after this step.
        strScript &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        strScript &= "       " & strConstraint
        strScript &= "     END"
        strScript &= " COMMIT"
        '--
        Return strScript
    End Function

#End Region

End Class

'----------------------------------------------------------------------------
' dbo.ContrattiTipiPriorità
'----------------------------------------------------------------------------
Public Class Tabella_ContrattiTipiPriorità
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same registration pattern as the coverage-period table: table type, the name used in every
    ''' script, and creation version 2.5.0.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ContrattiTipiPriorità"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Grants the same permissions as the coverage-period table: view definition to the public
    ''' users and select to the three roles, separated by a carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strScript As String = ""
            strScript &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strScript &= "grant select on [dbo].[" & NomeOggetto & "] to " _
                & "[" & SupervisoriLanleRix & "], " _
                & "[" & OperatoriLanleRix & "], " _
                & "[" & CallCenterLanleRix & "]"
            Return strScript
        End Get
    End Property

#Region " VERSIONE 2.5.9 "

    ''' <summary>
    ''' In this version DescrizionePriorità carries an explicit Latin1_General_CI_AS collation,
    ''' which compares case-insensitively and accent-sensitively. char(255) pads every description
    ''' with trailing spaces to 255 characters. MinutiResponse and MinutiFix are smallint, so each
    ''' holds at most 32767.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDPriorità] [uniqueidentifier] NOT NULL,"
        strScript &= "	[DescrizionePriorità] [char](255) COLLATE Latin1_General_CI_AS NOT NULL,"
        strScript &= "	[MinutiResponse] [smallint] NOT NULL,"
        strScript &= "	[MinutiFix] [smallint] NOT NULL,"
        strScript &= "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        strScript &= "	[DataModifica] [datetime] NOT NULL,"
        strScript &= " ) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Three-column clustered key: one row per SIDPriorità within each organisation and contract.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "	  [SIDOrganizzazione] ASC,"
        strScript &= "	  [SIDContratto] ASC,"
        strScript &= "	  [SIDPriorità] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Creates the table when absent and otherwise only reports that nothing changed, with the same
    ''' structure as the coverage-period 2.5.9 script.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneDest As New Version(2, 5, 9)
        Dim strColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim strConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        Dim strScript As String = "" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" _
            & "     END" _
            & " COMMIT"
        '--
        Return strScript
    End Function

#End Region

#Region " VERSIONE 3.0.0 "

    ''' <summary>
    ''' In 3.0.0 DescrizionePriorità has no explicit collation, so a table created at this step
    ''' takes the database default.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDPriorità] [uniqueidentifier] NOT NULL,"
        strScript &= "	[DescrizionePriorità] [char](255) NOT NULL,"
        strScript &= "	[MinutiResponse] [smallint] NOT NULL,"
        strScript &= "	[MinutiFix] [smallint] NOT NULL,"
        strScript &= "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        strScript &= "	[DataModifica] [datetime] NOT NULL"
        strScript &= "	) ON [PRIMARY]"
        Return strScript
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "  [SIDOrganizzazione] ASC,"
        strScript &= "  [SIDContratto] ASC,"
        strScript &= "  [SIDPriorità] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' When the table already exists nothing is altered, so a table created under 2.5.9 keeps its
    ''' explicit collation through this step.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()
        Dim VersioneDest As New Version(3, 0, 0)
        Dim strColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim strConstraint As String = ScriptAggiuntaConstraint_3_0_0()

        Dim strScript As String = "" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" _
            & "     END" _
            & " COMMIT"
        '--
        Return strScript
    End Function

#End Region

#Region " VERSIONE 3.0.2 "

    ''' <summary>
    ''' Unchanged from 3.0.0. It is repeated so that a database reaching 3.0.2 without the table can
    ''' create it in its current shape.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDPriorità] [uniqueidentifier] NOT NULL,"
        strScript &= "	[DescrizionePriorità] [char](255) NOT NULL,"
        strScript &= "	[MinutiResponse] [smallint] NOT NULL,"
        strScript &= "	[MinutiFix] [smallint] NOT NULL,"
        strScript &= "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        strScript &= "	[DataModifica] [datetime] NOT NULL"
        strScript &= "	) ON [PRIMARY]"
        Return strScript
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "  [SIDOrganizzazione] ASC,"
        strScript &= "  [SIDContratto] ASC,"
        strScript &= "  [SIDPriorità] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' When the table exists, rows whose SIDPriorità equals the fixed GUID literal take their own
    ''' SIDContratto as SIDPriorità, and other rows stay as they are. SIDPriorità is in the key, so
    ''' a rewrite that duplicates an existing organisation, contract and priority triple raises an
    ''' error.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()
        Dim VersioneDest As New Version(3, 0, 2)
        Dim strColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim strConstraint As String = ScriptAggiuntaConstraint_3_0_2()

        Dim strScript As String = "" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne _
            & "       " & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'" _
            & "       UPDATE ContrattiTipiPriorità" _
            & "         SET SIDPriorità = SIDContratto" _
            & "         WHERE SIDPriorità = '00000000-0000-0000-0000-000000000001'" _
            & "     END" _
            & " COMMIT"
        '--
        Return strScript
    End Function

#End Region

#Region " VERSIONE 3.5.0 "

    ''' <summary>
    ''' 3.5.0 adds SIDFornitore, the SwDisabled flag, and MinutiStartProcessing between
    ''' MinutiResponse and MinutiFix. All are NOT NULL, so the upgrade copy must supply a value for
    ''' each.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDFornitore] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= "	[SIDPriorità] [uniqueidentifier] NOT NULL,"
        strScript &= "	[DescrizionePriorità] [char](255) NOT NULL,"
        strScript &= " [SwDisabled] [bit] NOT NULL,"
        strScript &= "	[MinutiResponse] [smallint] NOT NULL,"
        strScript &= "	[MinutiStartProcessing] [smallint] NOT NULL,"
        strScript &= "	[MinutiFix] [smallint] NOT NULL,"
        strScript &= "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        strScript &= "	[DataModifica] [datetime] NOT NULL"
        strScript &= "	) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' SIDFornitore joins the key after SIDOrganizzazione, so the same SIDPriorità under one
    ''' contract can exist once per SIDFornitore.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "  [SIDOrganizzazione] ASC,"
        strScript &= "  [SIDFornitore] ASC,"
        strScript &= "  [SIDContratto] ASC,"
        strScript &= "  [SIDPriorità] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Same rebuild sequence as the coverage-period 3.5.0 script: create the Tmp_ table, copy under
    ''' an exclusive lock, drop, rename, then add the key. It all runs under XACT_ABORT, so an error
    ''' undoes every step.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim VersioneDest As New Version(3, 5, 0)
        Dim strColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim strConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim strScript As String = "" _
            & "  SET XACT_ABORT ON" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne _
            & "       " & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Version " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & strColonne
        strScript &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        strScript &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFornitore,"
        strScript &= "           SIDContratto, SIDPriorità, DescrizionePriorità, SwDisabled,"
        strScript &= "           MinutiResponse, MinutiStartProcessing, MinutiFix,"
        strScript &= "           SIDOperatoreModifica, DataModifica)"
        ' The copy fills the new columns: SIDFornitore gets the GUID_SISTEMA_internal value and
        ' SwDisabled gets 0. The select list matches the insert list by position, so their orders
        ' must line up column for column.
        strScript &= "         SELECT SIDOrganizzazione, ''" & GUID_SISTEMA_internal.ToString & "'',"
        strScript &= "           SIDContratto, SIDPriorità, DescrizionePriorità, 0,"
        ' MinutiStartProcessing is seeded from MinutiFix. Example: a row with MinutiResponse 30
        ' and MinutiFix 240 is copied as 30, 240, 240.
        strScript &= "           MinutiResponse, MinutiFix, MinutiFix,"
        strScript &= "           SIDOperatoreModifica, DataModifica"
        strScript &= "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        strScript &= "       DROP TABLE dbo." & NomeOggetto
        strScript &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' Every copied row gets the same SIDFornitore, so the old three-column uniqueness carries
        ' over and the new four-column key can be added over the copied rows.
        strScript &= "       " & strConstraint
        strScript &= "     END"
        strScript &= " COMMIT"
        '--
        Return strScript
    End Function

#End Region

End Class

'----------------------------------------------------------------------------
' dbo.ContrattiDatiGrafico
'----------------------------------------------------------------------------
Public Class Tabella_ContrattiDatiGrafico_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Registers the ContrattiDatiGrafico table with creation version 2.5.0 and deletion version
    ''' 3.0.3; the 3.0.3 script removes it.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ContrattiDatiGrafico"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
        VersioneDiEliminazione_inherited = New Version(3, 0, 3)
    End Sub

    ''' <summary>
    ''' The permission script matches the other two tables.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strScript As String = ""
            strScript &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strScript &= "grant select on [dbo].[" & NomeOggetto & "] to " _
                & "[" & SupervisoriLanleRix & "], " _
                & "[" & OperatoriLanleRix & "], " _
                & "[" & CallCenterLanleRix & "]"
            Return strScript
        End Get
    End Property

#Region " VERSIONE 2.5.9 "

    ''' <summary>
    ''' Holds one row per organisation, contract and Data, with three int counters; int caps each at
    ''' 2,147,483,647.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= " [SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= " [Data] [datetime] NOT NULL,"
        strScript &= " [ChiamateAperteTotali] [int] NOT NULL,"
        strScript &= " [ChiamateChiuseTotali] [int] NOT NULL,"
        strScript &= " [ChiamateSospeseTotali] [int] NOT NULL,"
        strScript &= " ) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Three-column clustered key, so each contract has at most one row per Data value.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "   [SIDOrganizzazione] ASC,"
        strScript &= "   [SIDContratto] ASC,"
        strScript &= "   [Data] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Creates the table when absent and otherwise reports that nothing changed, the same pattern
    ''' as the other 2.5.9 scripts.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneDest As New Version(2, 5, 9)
        Dim strColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim strConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        Dim strScript As String = "" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" _
            & "     END" _
            & " COMMIT"
        '--
        Return strScript
    End Function

#End Region

#Region " VERSIONE 3.0.0 "

    ''' <summary>
    ''' Same columns as 2.5.9, so existing tables need no change at 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim strScript As String = ""
        strScript &= " ("
        strScript &= " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        strScript &= " [SIDContratto] [uniqueidentifier] NOT NULL,"
        strScript &= " [Data] [datetime] NOT NULL,"
        strScript &= " [ChiamateAperteTotali] [int] NOT NULL,"
        strScript &= " [ChiamateChiuseTotali] [int] NOT NULL,"
        strScript &= " [ChiamateSospeseTotali] [int] NOT NULL"
        strScript &= "	) ON [PRIMARY]"
        Return strScript
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim strScript As String = ""
        strScript &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  ("
        strScript &= "  [SIDOrganizzazione] ASC,"
        strScript &= "  [SIDContratto] ASC,"
        strScript &= "  [Data] ASC"
        strScript &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strScript
    End Function

    ''' <summary>
    ''' Existing tables are left as they are; only an absent table is created with its key.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()
        Dim VersioneDest As New Version(3, 0, 0)
        Dim strColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim strConstraint As String = ScriptAggiuntaConstraint_3_0_0()

        Dim strScript As String = "" _
            & "  BEGIN TRANSACTION" _
            & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Creazione oggetto " & NomeOggetto & "'" _
            & "       CREATE TABLE dbo." & NomeOggetto & strColonne & strConstraint _
            & "     END" _
            & "   ELSE" _
            & "     BEGIN" _
            & "       PRINT 'Versione " & VersioneDest.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" _
            & "     END" _
            & " COMMIT"
        '--
        Return strScript
    End Function

#End Region

#Region " VERSIONE 3.0.3 "

    ''' <summary>
    ''' Empty at 3.0.3 because the table is removed at this version, and the service pack does not
    ''' use the column list.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_3() As String
        Dim strScript As String = ""
        '--
        Return strScript
    End Function

    ''' <summary>
    ''' Empty for the same reason: no key is added at 3.0.3.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_3() As String
        Dim strScript As String = ""
        '--
        Return strScript
    End Function

    ''' <summary>
    ''' Returns only a DROP TABLE, with no existence check and no transaction, so it expects the
    ''' table to be present when it runs. The table's rows are discarded, not copied anywhere.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        MyBase.ScriptServicePack_3_0_3()
        Dim VersioneDest As New Version(3, 0, 3)
        Dim strColonneXML As String = ScriptCreazioneColonne_3_0_3()
        Dim strConstraint As String = ScriptAggiuntaConstraint_3_0_3()
        '--

        Dim strScript As String = "" _
            & "DROP TABLE [dbo].[" & NomeOggetto & "]"
        Return strScript
    End Function

#End Region

End Class

#End Region
