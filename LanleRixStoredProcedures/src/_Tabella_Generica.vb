' Describes the table TabellaGenerica, created at schema version 2.5.0 with two uniqueidentifier
' columns and a composite primary key. It gives one script for each version step from 2.5.9
' through 3.5.1. Each step calls its own column and constraint builders, which return the same
' definition at every version. Each step then wraps them in a transaction that creates the table
' only when no object of that name exists, and otherwise prints a no-change message. Running
' several steps in a row therefore creates the table at most once and never alters it afterwards.
Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class _Tabella_Generica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' After the base constructor receives the schema version, this sets the kind, the name
    ''' TabellaGenerica and creation version 2.5.0. No removal version is assigned here.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
        MyBase.NomeOggetto_inherited = "TabellaGenerica"
        MyBase.VersioneDiCreazione_inherited = New System.Version(2,5,0)
    End Sub

    ''' <summary>
    ''' Produces two statements joined by vbCr: view definition for UtentiPublic, and select for
    ''' SupervisoriLanleRix, OperatoriLanleRix and CallCenterLanleRix.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim s As String

            s = "grant view definition on [dbo].[" & MyBase.NomeOggetto() & "] to [" & UtentiPublic & "]" & vbCr
            s = s & "grant select on [dbo].[" & MyBase.NomeOggetto() & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return s

        End Get
    End Property

    ''' <summary>
    ''' Starts with " (" so it can follow "CREATE TABLE dbo.TabellaGenerica" directly. Both columns
    ''' are NOT NULL, as the primary key over them requires.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDContratto] [uniqueidentifier] NOT NULL"
        s = s & " ) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' The key is built as its own ALTER TABLE statement, so it runs only after the table exists.
    ''' It creates PK_TabellaGenerica over SIDOrganizzazione then SIDContratto. With IGNORE_DUP_KEY
    ''' = OFF, inserting a pair that already exists raises an error instead of being silently
    ''' skipped.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "	  [SIDOrganizzazione] ASC,"
        s = s & "	  [SIDContratto] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Assembles the 2.5.9 script from the two builders above. Because every step calls builders
    ''' with the same content, the created table is the same whichever step first finds it missing.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String

        MyBase.ScriptServicePack_2_5_9()

        Dim versione As System.Version
        versione = New System.Version(2, 5, 9)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_2_5_9()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_2_5_9()

        Dim s As String

        ' The fragments are joined without line breaks, so each one starts with spaces. Removing a
        ' leading space would fuse keywords, for example turning "END" followed by "COMMIT" into
        ' "ENDCOMMIT".
        s = "  BEGIN TRANSACTION"
        ' Any object named TABELLAGENERICA after upper-casing, whatever its type or schema, makes
        ' the check true and skips creation.
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        ' The constraint text follows the column list's closing ") ON [PRIMARY]". The BEGIN block
        ' therefore runs CREATE TABLE and then ALTER TABLE ADD CONSTRAINT as two statements.
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        ' For an existing table this branch only prints, for example, "Versione 2.5.9 -
        ' Aggiornamento oggetto TabellaGenerica - Nessuna modifica rispetto alla versione
        ' precedente".
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_2_5_9 = s

    End Function

    ''' <summary>
    ''' Same two columns as the 2.5.9 list. Only the whitespace before the closing parenthesis
    ''' differs, and SQL ignores it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDContratto] [uniqueidentifier] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Same key definition as 2.5.9, so a table created by either step ends up with the same
    ''' PK_TabellaGenerica.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDContratto] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' This step's messages carry 3.0.0. A database where the 2.5.9 step already created the table
    ''' takes the ELSE branch here.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String

        MyBase.ScriptServicePack_3_0_0()

        Dim versione As System.Version
        versione = New System.Version(3, 0, 0)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_0_0()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_0_0()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_3_0_0 = s

    End Function

    ''' <summary>
    ''' The column list is unchanged at 3.0.1.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_1() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDContratto] [uniqueidentifier] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' The key is unchanged at 3.0.1. Its column order, SIDOrganizzazione then SIDContratto, sets
    ''' the clustered row order.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_1() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDContratto] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Version.ToString on 3.0.1 yields "3.0.1". If the table is missing when this step runs, it
    ''' prints "Versione 3.0.1 - Creazione oggetto TabellaGenerica" and creates it.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String

        MyBase.ScriptServicePack_3_0_1()

        Dim versione As System.Version
        versione = New System.Version(3, 0, 1)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_0_1()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_0_1()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_3_0_1 = s

    End Function

    ''' <summary>
    ''' At 3.0.2 the same two columns are repeated, so the definition stays the same across steps.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDContratto] [uniqueidentifier] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Repeats the 3.0.1 key for 3.0.2. The constraint name depends only on NomeOggetto, so it is
    ''' the same at every step.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDContratto] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Same guarded create as the earlier steps, labelled 3.0.2 in its messages.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String

        MyBase.ScriptServicePack_3_0_2()

        Dim versione As System.Version
        versione = New System.Version(3, 0, 2)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_0_2()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_0_2()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_3_0_2 = s

    End Function

    ''' <summary>
    ''' At 3.0.3, the step where GruppiSupportoDatiGrafico is dropped, this table keeps its same two
    ''' columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_3() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDContratto] [uniqueidentifier] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Same composite key at 3.0.3.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_3() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDContratto] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' The messages carry "3.0.3". The existence check alone decides between creating the table and
    ''' reporting no change.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String

        MyBase.ScriptServicePack_3_0_3()

        Dim versione As System.Version
        versione = New System.Version(3, 0, 3)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_0_3()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_0_3()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_3_0_3 = s

    End Function

    ''' <summary>
    ''' The 3.5.0 column list still holds only SIDOrganizzazione and SIDContratto.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDContratto] [uniqueidentifier] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Same key at 3.5.0. If a previous step already created PK_TabellaGenerica, this statement is
    ''' never reached, because the ELSE branch is taken.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDContratto] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Guarded create labelled 3.5.0. As in every step here, an existing table is left untouched.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim versione As System.Version
        versione = New System.Version(3, 5, 0)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_5_0()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_5_0()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_3_5_0 = s

    End Function

    ''' <summary>
    ''' The 3.5.1 column list is identical to every earlier step's.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_1() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDContratto] [uniqueidentifier] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Same composite key at 3.5.1. The existence guard keeps ALTER TABLE from running against a
    ''' table that already has this constraint name.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_1() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDContratto] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Last version step for this table. Like the others, it only creates the table when absent and
    ''' otherwise just prints.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_1() As String

        MyBase.ScriptServicePack_3_5_1()

        Dim versione As System.Version
        versione = New System.Version(3, 5, 1)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_5_1()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_5_1()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ' Assigning to the function's own name sets the value VB returns when the function ends.
        ScriptServicePack_3_5_1 = s

    End Function

End Class
