''' <summary>
''' Generates the T-SQL that creates, grants and upgrades the TipiFlag2 table through three schema
''' steps (2.5.9, 3.0.0, 3.5.0). Each ScriptServicePack_X method takes the column list from
''' ScriptCreazioneColonne_X and the primary-key statement from ScriptAggiuntaConstraint_X for the
''' same version, and wraps them in a transaction guarded by a name check against sys.objects. Steps
''' 2.5.9 and 3.0.0 only create the table when it is missing. Step 3.5.0 also rebuilds an existing
''' table to add SwDisabled, copying any existing rows into the new layout.
''' </summary>
Public Class Tabella_TipiFlag2
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Records the object kind, the table name and the creation version 2.5.0 in inherited fields
    ''' after the base constructor has stored the schema version. The generated scripts read the
    ''' name back through NomeOggetto or NomeOggetto_inherited.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiFlag2"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Builds two GRANT statements. VIEW DEFINITION goes to the FunzioniComuni35.UtentiPublic
    ''' principal, and SELECT goes to the supervisor, operator and call-center principals. No write
    ''' permission is granted here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim BufferScritturaScript As String
            ' A carriage return separates the two GRANT statements, since the fragments are
            ' otherwise joined with no line break.
            BufferScritturaScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            BufferScritturaScript &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return BufferScritturaScript
        End Get
    End Property

    ''' <summary>
    ''' Returns only the parenthesised column list, starting with " (", so the caller appends it
    ''' directly after "CREATE TABLE dbo.&lt;name&gt;". DescrizioneFlag2 is a fixed-width char(100)
    ''' with an explicit Latin1_General_CI_AS collation, so comparisons on it ignore case and
    ''' accents.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        ScriptCreazioneColonne_2_5_9 = " (" &
                    ControlChars.Tab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    ControlChars.Tab & "[SIDFlag2] [uniqueidentifier] NOT NULL," &
                    ControlChars.Tab & "[DescrizioneFlag2] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," &
                    ControlChars.Tab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    ControlChars.Tab & "[DataModifica] [datetime] NOT NULL," &
                    " ) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Adds a clustered composite primary key on SIDOrganizzazione then SIDFlag2, named "PK_" plus
    ''' the table name. A flag id is therefore unique only within one organization. With
    ''' IGNORE_DUP_KEY = OFF, inserting a duplicate pair raises an error instead of silently
    ''' discarding the row.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        ScriptAggiuntaConstraint_2_5_9 = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                    "  (" &
                    ControlChars.Tab & "  [SIDOrganizzazione] ASC," &
                    ControlChars.Tab & "  [SIDFlag2] ASC" &
                    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Create-only step for 2.5.9: it creates the table when it is missing and otherwise only
    ''' prints a message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The base implementation runs first, but its return value is discarded. Only the string
        ' built below is returned.
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneServicePack As New Version(2, 5, 9)

        Dim BufferScritturaScript As String

        Dim ScriptCreazioneColonneRitornato As String
        ScriptCreazioneColonneRitornato = ScriptCreazioneColonne_2_5_9()
        Dim ScriptAggiuntaConstraintRitornato As String
        ScriptAggiuntaConstraintRitornato = ScriptAggiuntaConstraint_2_5_9()

        BufferScritturaScript = "  BEGIN TRANSACTION"

        ' The match is on the upper-cased name in sys.objects with no schema or type filter, so
        ' any object of that name, in any letter case, makes the script take the ELSE branch.
        BufferScritturaScript &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper() & "')"
        BufferScritturaScript &= "     BEGIN"
        BufferScritturaScript &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' The column list and the ALTER TABLE text are appended straight after the table name.
        ' Each fragment begins with spaces because no line breaks are added between them.
        BufferScritturaScript &= "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonneRitornato & ScriptAggiuntaConstraintRitornato
        BufferScritturaScript &= "     END"
        ' An existing table is left untouched. Only a message is printed, so rerunning this step
        ' changes no data.
        BufferScritturaScript &= "   ELSE"
        BufferScritturaScript &= "     BEGIN"
        BufferScritturaScript &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        BufferScritturaScript &= "     END"
        ' COMMIT closes the transaction opened at the start, so creation and its constraint are
        ' committed together.
        BufferScritturaScript &= " COMMIT"

        Return BufferScritturaScript
    End Function

    ''' <summary>
    ''' Same columns as 2.5.9, but DescrizioneFlag2 has no COLLATE clause, so it takes the database
    ''' default collation when the table is created at this step.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        ScriptCreazioneColonne_3_0_0 = " (" &
                    ControlChars.Tab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    ControlChars.Tab & "[SIDFlag2] [uniqueidentifier] NOT NULL," &
                    ControlChars.Tab & "[DescrizioneFlag2] [char](100) NOT NULL," &
                    ControlChars.Tab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    ControlChars.Tab & "[DataModifica] [datetime] NOT NULL," &
                    ControlChars.Tab & ") ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Same clustered key on SIDOrganizzazione, SIDFlag2 as 2.5.9, without the tab characters in
    ''' the text.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        ScriptAggiuntaConstraint_3_0_0 = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                    "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDFlag2] ASC" &
                    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Same create-if-missing structure as the 2.5.9 step, using the 3.0.0 column and constraint
    ''' texts. An existing table is not altered, whatever its current collation.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()
        Dim VersioneServicePack As New Version(3, 0, 0)

        Dim BufferScritturaScript As String

        Dim ScriptCreazioneColonneRitornato As String
        ScriptCreazioneColonneRitornato = ScriptCreazioneColonne_3_0_0()
        Dim ScriptAggiuntaConstraintRitornato As String
        ScriptAggiuntaConstraintRitornato = ScriptAggiuntaConstraint_3_0_0()

        BufferScritturaScript = "  BEGIN TRANSACTION"

        BufferScritturaScript &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper() & "')"
        BufferScritturaScript &= "     BEGIN"
        BufferScritturaScript &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        BufferScritturaScript &= "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonneRitornato & ScriptAggiuntaConstraintRitornato
        BufferScritturaScript &= "     END"
        BufferScritturaScript &= "   ELSE"
        BufferScritturaScript &= "     BEGIN"
        BufferScritturaScript &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        BufferScritturaScript &= "     END"
        BufferScritturaScript &= " COMMIT"

        Return BufferScritturaScript
    End Function

    ''' <summary>
    ''' Adds SwDisabled as a NOT NULL bit between DescrizioneFlag2 and SIDOperatoreModifica. This
    ''' list is used both for a fresh table and for the Tmp_ table in the rebuild branch, so
    ''' changing it affects both paths.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        ScriptCreazioneColonne_3_5_0 = " (" &
                    ControlChars.Tab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    ControlChars.Tab & "[SIDFlag2] [uniqueidentifier] NOT NULL," &
                    ControlChars.Tab & "[DescrizioneFlag2] [char](100) NOT NULL," &
                    " [SwDisabled] [bit] NOT NULL," &
                    ControlChars.Tab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    ControlChars.Tab & "[DataModifica] [datetime] NOT NULL" &
                    ControlChars.Tab & ") ON [PRIMARY]"
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        ScriptAggiuntaConstraint_3_5_0 = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                    "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDFlag2] ASC" &
                    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Unlike the earlier steps, the ELSE branch does real work: it rebuilds an existing table so
    ''' that it gains SwDisabled.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim VersioneServicePack As New Version(3, 5, 0)

        Dim BufferScritturaScript As String

        Dim ScriptCreazioneColonneRitornato As String
        ScriptCreazioneColonneRitornato = ScriptCreazioneColonne_3_5_0()
        Dim ScriptAggiuntaConstraintRitornato As String
        ScriptAggiuntaConstraintRitornato = ScriptAggiuntaConstraint_3_5_0()

        ' With XACT_ABORT ON, any runtime error in the create, copy, drop or rename rolls back the
        ' whole transaction, so the table is never left half-rebuilt.
        BufferScritturaScript = "  SET XACT_ABORT ON"
        BufferScritturaScript &= "  BEGIN TRANSACTION"

        ' Uses UCase on NomeOggetto rather than NomeOggetto_inherited.ToUpper(). The comparison is
        ' still case-insensitive on the name.
        BufferScritturaScript &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
        BufferScritturaScript &= "     BEGIN"
        BufferScritturaScript &= "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' For a fresh table, the primary key is added as a separate statement right after CREATE
        ' TABLE.
        BufferScritturaScript &= "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonneRitornato
        BufferScritturaScript &= "       " & ScriptAggiuntaConstraintRitornato
        BufferScritturaScript &= "     END"
        BufferScritturaScript &= "   ELSE"
        BufferScritturaScript &= "     BEGIN"
        ' The rebuild does not check whether SwDisabled already exists. Each run recreates the
        ' table and sets SwDisabled to 0 on every copied row.
        BufferScritturaScript &= "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
        ' The new layout is created under the name "Tmp_" plus the table name, so the old table
        ' and its rows stay in place until the copy is done.
        BufferScritturaScript &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & ScriptCreazioneColonneRitornato
        ' The copy runs only when the old table has at least one row. An empty table goes straight
        ' to the drop and rename.
        BufferScritturaScript &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
        BufferScritturaScript &= ControlChars.Tab & "        BEGIN"
        ' EXEC runs the INSERT as its own batch, compiled only when reached, after Tmp_ exists.
        ' Example: an old row (org, flag, 'desc', sid, date) becomes (org, flag, 'desc', 0, sid,
        ' date) in Tmp_.
        BufferScritturaScript &= ControlChars.Tab & "          EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDFlag2, DescrizioneFlag2,"
        BufferScritturaScript &= "                   SwDisabled, SIDOperatoreModifica, DataModifica)"
        BufferScritturaScript &= "                   SELECT SIDOrganizzazione, SIDFlag2, DescrizioneFlag2,"
        BufferScritturaScript &= "                     0, SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK with TABLOCKX takes an exclusive table lock and keeps it until COMMIT, so no
        ' other session can change the old rows between the copy and the DROP.
        BufferScritturaScript &= "                     FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        BufferScritturaScript &= "         END"
        ' The old table and its PK_ constraint are dropped before the rename, which frees both the
        ' table name and the constraint name for the new table.
        BufferScritturaScript &= "       DROP TABLE dbo." & Me.NomeOggetto
        BufferScritturaScript &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
        ' The primary key is added only after sp_rename, so the ALTER TABLE targets the final name
        ' and "PK_" plus the name is free again.
        BufferScritturaScript &= "       " & ScriptAggiuntaConstraintRitornato
        BufferScritturaScript &= "     END"
        BufferScritturaScript &= " COMMIT"

        Return BufferScritturaScript
    End Function

End Class
