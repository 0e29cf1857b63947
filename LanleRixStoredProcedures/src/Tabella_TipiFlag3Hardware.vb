''' <summary>
''' Generates the SQL Server scripts for a per-organization table of entries identified by
''' SIDFlag3Hardware, from its creation in 3.0.2 to a 3.5.0 layout that adds SwDisabled. The 3.0.2
''' script creates the table and seeds one fixed entry for each organization. The 3.5.0 script
''' creates the new layout directly when the table is missing. Otherwise it rebuilds the table: it
''' copies the rows into a temporary table, drops the original, renames the copy and re-adds the
''' key. Both scripts take their column and key text from the matching version functions.
''' </summary>
Public Class Tabella_TipiFlag3Hardware
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiFlag3Hardware"

        ' The table first appears at 3.0.2, so only the 3.0.2 and 3.5.0 steps are defined for it.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' View definition goes to the UtentiPublic role. After the carriage return, select
            ' goes to the supervisor, operator and call-center roles.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim Script As String

        ' This is the 3.0.2 layout, with no SwDisabled column. The 3.5.0 migration copies exactly
        ' these five columns.
        Script = " (" &
                 "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 "	[SIDFlag3Hardware] [uniqueidentifier] NOT NULL," &
                 "	[DescrizioneFlag3Hardware] [char](100) NOT NULL," &
                 "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                 "	[DataModifica] [datetime] NOT NULL," &
                 "	) ON [PRIMARY]"

        Return Script

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim Script As String

        ' The clustered key (SIDOrganizzazione, SIDFlag3Hardware) lets the same identifier appear
        ' once in each organization.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [SIDFlag3Hardware] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()

        Dim Script As String

        Dim VersioneInCorso As New Version(3, 0, 2)


        Dim ScriptColonne As String

        Dim ScriptConstraint As String

        ScriptColonne = ScriptCreazioneColonne_3_0_2()

        ScriptConstraint = ScriptAggiuntaConstraint_3_0_2()

        Script = "  BEGIN TRANSACTION"

        ' UCase gives the same upper-cased name as ToUpper, so the match does not depend on case.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Version " & VersioneInCorso.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        Script = Script & "       " & ScriptConstraint

        ' The seeding runs through EXEC, so it is compiled only when it executes, after the table
        ' above exists. Inside EXEC the quotes are doubled to mark string literals.
        Script = Script & "       EXEC('"
        Script = Script & "         DECLARE @SIDOrganizzazione uniqueidentifier"
        ' The cursor reads Organizzazioni row by row. With no organizations, @@FETCH_STATUS is not
        ' 0 after the first FETCH, and no rows are inserted.
        Script = Script & "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
        Script = Script & "         OPEN Cursore"
        Script = Script & "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        Script = Script & "         WHILE @@FETCH_STATUS = 0"
        Script = Script & "           BEGIN"

        Script = Script & "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDFlag3Hardware, DescrizioneFlag3Hardware, SIDOperatoreModifica, DataModifica)"
        ' The same fixed identifier is inserted for every organization; the rows stay distinct
        ' because the key includes SIDOrganizzazione. The description comes from the resource
        ' Flag_hardware_predefinito. suser_sid() returns the caller's security identifier, which
        ' fits varbinary(85).
        Script = Script & "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Resources.Flag_hardware_predefinito & "'', suser_sid(), getdate())"

        Script = Script & "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        Script = Script & "           END"
        Script = Script & "         CLOSE Cursore"
        Script = Script & "         DEALLOCATE Cursore"
        Script = Script & "         ')"

        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Version " & VersioneInCorso.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"


        Script = Script & "     END"

        Script = Script & " COMMIT"

        Return Script
    End Function

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        ' This version adds SwDisabled as bit NOT NULL. Every row therefore needs a value, which
        ' is why the migration below supplies one.
        Script = " (" &
                 "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 "	[SIDFlag3Hardware] [uniqueidentifier] NOT NULL," &
                 "	[DescrizioneFlag3Hardware] [char](100) NOT NULL," &
               "	[SwDisabled] [bit] NOT NULL," &
             "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                 "	[DataModifica] [datetime] NOT NULL" &
                 "	) ON [PRIMARY]"

        Return Script

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [SIDFlag3Hardware] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


        Return Script
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim Script As String

        Dim VersioneInCorso As New Version(3, 5, 0)


        Dim ScriptColonne As String

        Dim ScriptConstraint As String

        ScriptColonne = ScriptCreazioneColonne_3_5_0()

        ScriptConstraint = ScriptAggiuntaConstraint_3_5_0()

        ' With XACT_ABORT ON, any run-time error rolls back the whole transaction. The drop and
        ' rename cannot be left half done.
        Script = "  SET XACT_ABORT ON"
        Script = Script & "  BEGIN TRANSACTION"

        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Version " & VersioneInCorso.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
        ' A table created fresh at 3.5.0 gets no seeded rows; only the 3.0.2 script inserts them.
        Script = Script & "       " & ScriptConstraint

        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Version " & VersioneInCorso.ToString() & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The new layout is built as Tmp_TipiFlag3Hardware so that the old rows can be copied
        ' before the original is dropped.
        Script = Script & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne

        ' The copy is skipped when the old table is empty, and an empty new table then replaces
        ' it.
        Script = Script & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        Script = Script & "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFlag3Hardware,"
        Script = Script & "                 DescrizioneFlag3Hardware, SwDisabled, SIDOperatoreModifica, DataModifica)"
        Script = Script & "                 SELECT SIDOrganizzazione, SIDFlag3Hardware,"
        ' The constant 0 fills SwDisabled for every copied row, which satisfies its NOT NULL rule.
        Script = Script & "                   DescrizioneFlag3Hardware, 0, SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK TABLOCKX keeps an exclusive lock on the old table until COMMIT, so no rows are
        ' written between the copy and the drop.
        Script = Script & "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"

        ' The drop must come before the key is added, because PK_TipiFlag3Hardware still belongs
        ' to the old table until then. Constraint names must be unique within a schema.
        Script = Script & "       DROP TABLE dbo." & NomeOggetto
        ' This renames Tmp_TipiFlag3Hardware to TipiFlag3Hardware. The key is then added to the
        ' renamed table under the usual PK_ name.
        Script = Script & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        Script = Script & "       " & ScriptConstraint

        Script = Script & "     END"

        Script = Script & " COMMIT"

        Return Script
    End Function

End Class
