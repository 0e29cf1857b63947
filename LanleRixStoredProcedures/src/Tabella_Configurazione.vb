' Produces T-SQL text for the Configurazione table: a grant script and, for each release from
' 2.5.9 to 3.5.1, a column list, a constraint script (always empty here) and a service-pack script
' that joins them. Each service-pack method checks sys.objects for the table. If the table is
' absent, it creates the table and seeds one row. If the table exists, it either only prints a
' message or, in 3.0.1 and 3.5.0, rebuilds the table through a Tmp_ copy to add columns. The
' methods only return strings and none of them runs SQL itself.
Imports LanleRix.StoredProcedures.FunzioniComuni35

''' <summary>
''' Each release's column list describes the table's full shape as of that release, growing from one
''' column in 2.5.9 to six in 3.0.1 and seven in 3.5.0.
''' </summary>
Public Class Tabella_Configurazione
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Sets the object kind (table), the name and the creation release 2.5.0 on the base, and
    ''' passes the schema version straight to the base constructor.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA

        MyBase.NomeOggetto_inherited = "Configurazione"
        MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
    End Sub

    ''' <summary>
    ''' Two GRANT statements, VIEW DEFINITION and SELECT, both to the role named by UtentiPublic,
    ''' separated by a bare carriage return (vbCr, no line feed); no write rights are granted here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sRis As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sRis &= "grant select on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return sRis
        End Get
    End Property

    ''' <summary>
    ''' The list is appended directly after the table name in CREATE TABLE, so it must start with
    ''' the opening parenthesis; in 2.5.9 the table has only EmulazioneDemo.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim sRis As String = " (" &
                             "	[EmulazioneDemo] [tinyint] NOT NULL" &
                             " ) ON [PRIMARY]"

        Return sRis
    End Function

    ''' <summary>
    ''' This table has no constraints; the empty string spliced after CREATE TABLE leaves only
    ''' whitespace in the script.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The base implementation runs first, but its returned string is not used; only the text
        ' built below is returned.
        MyBase.ScriptServicePack_2_5_9()

        Dim v259 As New Version("2.5.9")

        Dim sColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim sConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        ' Segments are concatenated without line breaks, so each starts with spaces to keep T-SQL
        ' tokens apart; dropping a leading space would fuse two keywords.
        Dim sRis As String = "  BEGIN TRANSACTION"
        ' Upper-casing both sides makes the lookup case-insensitive; it matches any object of that
        ' name in sys.objects, not only a dbo table.
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v259.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        sRis &= "       " & sConstraint
        ' The INSERT goes through EXEC, so it is compiled only when this branch runs, after CREATE
        ' TABLE in the same batch; any quote inside the EXEC literal must be doubled.
        sRis &= "       EXEC('INSERT INTO " & NomeOggetto & " (EmulazioneDemo)"
        sRis &= "               VALUES (2)')"   'La demo è l'unica emulazione ammessa per il sistema 2.5

        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Versione " & v259.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function

    ''' <summary>
    ''' Same single column as 2.5.9, so an existing table needs no change in 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim sRis As String = " (" &
                             "	[EmulazioneDemo] [tinyint] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' As in 2.5.9, the base result is discarded.
        MyBase.ScriptServicePack_3_0_0()

        Dim v3 As New Version("3.0.0")

        Dim sColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_0_0()

        Dim sRis As String = "  BEGIN TRANSACTION"
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v3.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        sRis &= "       " & sConstraint
        sRis &= "       EXEC('INSERT INTO " & NomeOggetto & " (EmulazioneDemo)"
        sRis &= "               VALUES (2)')"   'La demo è l'unica emulazione ammessa per il sistema 2.5
        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Versione " & v3.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function

    Public Overrides Function ScriptCreazioneColonne_3_0_1() As String
        ' Adds five columns; DataInizioAggiornamento is the only nullable one, so every INSERT
        ' into this shape must supply the other NOT NULL values explicitly.
        Dim sRis As String = " (" &
                             "	[EmulazioneDemo] [tinyint] NOT NULL," &
                             "	[InAggiornamento] [bit] NOT NULL," &
                             "	[DataInizioAggiornamento] [datetime]," &
                             " [OperatoreAggiornamento] [varbinary](85) NOT NULL," &
                             " [ComputerEsecuzioneAggiornamento] [char](15) NOT NULL," &
                             "	[DataCreazione] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_1() As String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        MyBase.ScriptServicePack_3_0_1()

        Dim v3 As New Version("3.0.1")

        Dim sColonne As String = ScriptCreazioneColonne_3_0_1()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_0_1()

        ' XACT_ABORT ON makes any runtime error roll back the whole transaction, so a failure
        ' between DROP TABLE and sp_rename does not leave a half-done rebuild committed. Only the
        ' two rebuilding releases, 3.0.1 and 3.5.0, set it.
        Dim sRis As String = "  SET XACT_ABORT ON"
        sRis &= "  BEGIN TRANSACTION"
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v3.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        sRis &= "       " & sConstraint

        sRis &= "       EXEC('INSERT INTO " & NomeOggetto & " (EmulazioneDemo, InAggiornamento, DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
        ' Inside the EXEC literal a doubled quote becomes one. So ''1753-01-01 00:00:00'' reaches
        ' the server as '1753-01-01 00:00:00' in an ODBC timestamp escape, and '''' arrives as an
        ' empty string, which the char(15) column pads with spaces.
        sRis &= "               VALUES (2, 0, { ts ''1753-01-01 00:00:00'' }, 0x0, '''', getdate())')"
        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v3.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' The upgrade builds the new shape as Tmp_ plus the name, copies the rows across, drops
        ' the original and renames the copy.
        sRis &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sColonne
        ' Rows are copied only when the old table has any; an empty table is simply replaced by
        ' the empty copy.
        sRis &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        sRis &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (EmulazioneDemo, InAggiornamento, DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
        ' Old rows keep EmulazioneDemo. The new columns get fixed values: 0, the earliest date
        ' datetime accepts (1753-01-01), 0x00, a blank name and the current time.
        sRis &= "           SELECT EmulazioneDemo, 0, { ts ''1753-01-01 00:00:00'' }, 0x00, '''', getdate()"
        ' HOLDLOCK TABLOCKX takes an exclusive table lock held until COMMIT, so no other session
        ' can change the old table between the copy and the DROP.
        sRis &= "           FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        sRis &= "       DROP TABLE dbo." & NomeOggetto
        ' Constraints are appended only after the rename, so they would attach to the table under
        ' its final name rather than to the Tmp_ copy.
        sRis &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "

        sRis &= "       " & sConstraint
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function

    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        ' The shape is identical to 3.0.1, so in 3.0.2 an existing table is left untouched and
        ' only a fresh install creates it.
        Dim sRis As String = " (" &
                             "	[EmulazioneDemo] [tinyint] NOT NULL," &
                             "	[InAggiornamento] [bit] NOT NULL," &
                             "	[DataInizioAggiornamento] [datetime]," &
                             " [OperatoreAggiornamento] [varbinary](85) NOT NULL," &
                             " [ComputerEsecuzioneAggiornamento] [char](15) NOT NULL," &
                             "	[DataCreazione] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()

        Dim v3 As New Version("3.0.2")

        Dim sColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_0_2()

        ' On a fresh database, this creates the 3.0.1 shape and its seed row in one transaction;
        ' otherwise it only prints.
        Dim sRis As String = "  BEGIN TRANSACTION"
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v3.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        sRis &= "       " & sConstraint
        sRis &= "       EXEC('INSERT INTO " & NomeOggetto & " (EmulazioneDemo, InAggiornamento, DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
        sRis &= "               VALUES (2, 0, { ts ''1753-01-01 00:00:00'' }, 0x0, '''', getdate())')"
        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v3.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function


    Public Overrides Function ScriptCreazioneColonne_3_0_3() As String
        Dim sRis As String = " (" &
                             "	[EmulazioneDemo] [tinyint] NOT NULL," &
                             "	[InAggiornamento] [bit] NOT NULL," &
                             "	[DataInizioAggiornamento] [datetime]," &
                             " [OperatoreAggiornamento] [varbinary](85) NOT NULL," &
                             " [ComputerEsecuzioneAggiornamento] [char](15) NOT NULL," &
                             "	[DataCreazione] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_3() As String
        Return ""
    End Function

    ''' <summary>
    ''' This mirrors 3.0.2 exactly: the same columns and seed row, and no change to an existing
    ''' table.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        MyBase.ScriptServicePack_3_0_3()

        Dim v3 As New Version("3.0.3")

        Dim sColonne As String = ScriptCreazioneColonne_3_0_3()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_0_3()

        Dim sRis As String = "  BEGIN TRANSACTION"
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v3.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        sRis &= "       " & sConstraint
        sRis &= "       EXEC('INSERT INTO " & NomeOggetto & " (EmulazioneDemo, InAggiornamento, DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
        sRis &= "               VALUES (2, 0, { ts ''1753-01-01 00:00:00'' }, 0x0, '''', getdate())')"
        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v3.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function


    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        ' DimensioneMassimaAllegato is placed between InAggiornamento and DataInizioAggiornamento
        ' as a NOT NULL smallint, which is why 3.5.0 rebuilds the table instead of leaving it
        ' alone.
        Dim sRis As String = " (" &
                             "	[EmulazioneDemo] [tinyint] NOT NULL," &
                             "	[InAggiornamento] [bit] NOT NULL," &
                             " [DimensioneMassimaAllegato] [smallint] NOT NULL," &
                             "	[DataInizioAggiornamento] [datetime]," &
                             " [OperatoreAggiornamento] [varbinary](85) NOT NULL," &
                             " [ComputerEsecuzioneAggiornamento] [char](15) NOT NULL," &
                             "	[DataCreazione] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim v35 As New Version("3.5.0")

        Dim sColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim sRis As String = "  SET XACT_ABORT ON"
        sRis &= "  BEGIN TRANSACTION"
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v35.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        sRis &= "       " & sConstraint
        ' A fresh install seeds EmulazioneDemo = 3, where earlier releases used 2, and
        ' DimensioneMassimaAllegato = 10.
        sRis &= "       EXEC('INSERT INTO dbo." & NomeOggetto & " (EmulazioneDemo, InAggiornamento, DimensioneMassimaAllegato,"
        sRis &= "         DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
        sRis &= "               VALUES (3, 0, 10,"
        sRis &= "               { ts ''1753-01-01 00:00:00'' }, 0x0,"
        sRis &= "               '''', getdate())')"
        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v35.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sColonne
        sRis &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        sRis &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (EmulazioneDemo, InAggiornamento, DimensioneMassimaAllegato,"
        sRis &= "               DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
        ' Existing rows keep all six earlier values and get DimensioneMassimaAllegato = 10. Unlike
        ' the 3.0.1 rebuild, nothing is reset, so an upgraded database keeps its old
        ' EmulazioneDemo, while a fresh one gets 3.
        sRis &= "               SELECT EmulazioneDemo, InAggiornamento, 10,"
        sRis &= "               DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione"
        sRis &= "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        sRis &= "       DROP TABLE dbo." & NomeOggetto
        sRis &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "

        sRis &= "       " & sConstraint
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function

    Public Overrides Function ScriptCreazioneColonne_3_5_1() As String
        Dim sRis As String = " (" &
                             "	[EmulazioneDemo] [tinyint] NOT NULL," &
                             "	[InAggiornamento] [bit] NOT NULL," &
                             " [DimensioneMassimaAllegato] [smallint] NOT NULL," &
                             "	[DataInizioAggiornamento] [datetime]," &
                             " [OperatoreAggiornamento] [varbinary](85) NOT NULL," &
                             " [ComputerEsecuzioneAggiornamento] [char](15) NOT NULL," &
                             "	[DataCreazione] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_1() As String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_5_1() As String
        ' Builds from the 3.5.0 column and constraint scripts, so the created shape matches 3.5.0;
        ' an existing table only gets a message.
        MyBase.ScriptServicePack_3_5_1()

        Dim v35 As New Version("3.5.0")

        Dim sColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim sRis As String = "  BEGIN TRANSACTION"
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Version " & v35.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        sRis &= "       " & sConstraint
        sRis &= "       EXEC('INSERT INTO dbo." & NomeOggetto & " (EmulazioneDemo, InAggiornamento, DimensioneMassimaAllegato,"
        sRis &= "         DataInizioAggiornamento, OperatoreAggiornamento, ComputerEsecuzioneAggiornamento, DataCreazione)"
        sRis &= "               VALUES (3, 0, 10,"
        sRis &= "               { ts ''1753-01-01 00:00:00'' }, 0x0,"
        sRis &= "               '''', getdate())')"
        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Versione " & v35.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function

End Class
