''' <summary>
''' Elemento Database della categoria
''' </summary>
Public Class Tabella_TipiChiamata
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Runs the base constructor with the schema version, then fixes this element as the table
    ''' TipiChiamata. The assignments follow MyBase.New, so they are the values in place once
    ''' construction returns.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiChiamata"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' Gives UtentiPublic both VIEW DEFINITION and SELECT on the table. The result is two GRANT
    ''' statements in one string.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            ' Only vbCr separates the two GRANT statements. Here UtentiPublic gets select as well
            ' as view definition, while the other tables give select only to SupervisoriLanleRix,
            ' OperatoriLanleRix and CallCenterLanleRix.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script

        End Get
    End Property

    ''' <summary>
    ''' Returns only the parenthesised column list. The caller appends it straight after "CREATE
    ''' TABLE dbo.&lt;name&gt;". Columns are separated by tab characters, with no line breaks. Every
    ''' column is NOT NULL and none has a DEFAULT, so any INSERT must supply all fourteen values.
    ''' The nchar columns are fixed width: a code "AB" is stored in CodiceTipoChiamata as "AB"
    ''' followed by eight spaces.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] uniqueidentifier NOT NULL," & _
            vbTab & "[SIDTipoChiamata] uniqueidentifier NOT NULL," & _
            vbTab & "[CodiceTipoChiamata] nchar(10) NOT NULL," & _
            vbTab & "[DescrizioneTipoChiamata] nchar(100) NOT NULL," & _
            vbTab & "[SwDisabled] [bit] NOT NULL," & _
            vbTab & "[TipoIcona] [varbinary](max) NOT NULL," & _
            vbTab & "[SwPublic] [bit] NOT NULL," & _
            vbTab & "[ModificaAnnoRiferimentoAutomaticamente] [bit] NOT NULL," & _
            vbTab & "[AnnoRiferimentoCorrente] [smallint] NOT NULL," & _
            vbTab & "[UltimaChiamataAperta] [int] NOT NULL," & _
            vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL," & _
            vbTab & "[SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
            vbTab & "[DataCreazione] [datetime] NOT NULL" & _
            vbTab & ") ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Builds an ALTER TABLE that adds a clustered primary key named PK_&lt;name&gt; on the pair
    ''' (SIDOrganizzazione, SIDTipoChiamata). The same call type code may repeat across
    ''' organizations but not within one. IGNORE_DUP_KEY = OFF makes a duplicate insert fail with an
    ''' error rather than be skipped silently.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDTipoChiamata] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Produces the 3.5.0 upgrade script. Inside one transaction, it creates the table with its key
    ''' when no object of that name exists. Otherwise it only prints that nothing changed, so
    ''' running it on an existing table leaves the table as it is.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' The base implementation runs first. Only the string built below is returned.
        MyBase.ScriptServicePack_3_5_0()

        ' This version is used only in the PRINT messages of the script.
        Dim VersioneSubroutine As Version = New Version(3, 5, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' The fragments are joined with no line breaks. The leading spaces on each piece keep the
        ' T-SQL tokens apart, giving for example "  BEGIN TRANSACTION   IF NOT EXISTS(...)".
        Dim StrScript As String = "  BEGIN TRANSACTION"

        ' Upper-casing both sides makes the existence test independent of the database collation.
        ' It matches any row in sys.objects with that name, whatever its schema or object type.
        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' The column list and the ALTER TABLE are appended in sequence. The primary key is
        ' therefore added right after the table exists, inside the same transaction.
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        StrScript = StrScript & "     END"
        ' The existing-table branch only prints. The 3.5.0 columns are not compared with the live
        ' table here.
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function

End Class

''' <summary>
''' Elemento Database della categoria
''' </summary>
Public Class Tabella_TipiChiamataTipiProblemaAutorizzati
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Same pattern as TipiChiamata: base constructor first, then the fixed table name and creation
    ''' version 3.5.0.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiChiamataTipiProblemaAutorizzati"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

    ''' <summary>
    ''' Unlike TipiChiamata, UtentiPublic gets only VIEW DEFINITION here. SELECT goes to the three
    ''' LanleRix roles, which are listed comma-separated in one GRANT.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script

        End Get
    End Property


    ''' <summary>
    ''' Each row links one call type of an organization to a triple of problem type identifiers. All
    ''' columns are NOT NULL, so every level of the triple must hold a value.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] uniqueidentifier NOT NULL," & _
            vbTab & "[SIDTipoChiamata] uniqueidentifier NOT NULL," & _
            vbTab & "[SIDTipoProblema1] uniqueidentifier NOT NULL," & _
            vbTab & "[SIDTipoProblema2] uniqueidentifier NOT NULL," & _
            vbTab & "[SIDTipoProblema3] uniqueidentifier NOT NULL," & _
            " [SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL" & _
            vbTab & ") ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' The five-column key allows many rows per (organization, call type), one per distinct problem
    ''' triple. For example, (Org A, Type T, P1, P2, P3) and (Org A, Type T, P1, P2, P4) can
    ''' coexist, but inserting the first row twice fails.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDTipoChiamata] ASC," & _
           "  [SIDTipoProblema1] ASC," & _
           "  [SIDTipoProblema2] ASC," & _
           "  [SIDTipoProblema3] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function


    ''' <summary>
    ''' Create-if-missing script, identical in shape to the one for TipiChiamata. An existing table
    ''' is left untouched apart from the PRINT.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneSubroutine As Version = New Version(3, 5, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        Dim StrScript As String = "  BEGIN TRANSACTION"

        ' The name is compared upper-case against sys.objects, so an object of any type with this
        ' name skips the CREATE.
        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function

End Class


''' <summary>
''' Elemento Database della categoria
''' </summary>
Public Class Tabella_TipiFlag3
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The creation version is 2.5.0, while this class builds scripts for 2.5.9, 3.0.0 and 3.5.0.
    ''' Each ScriptServicePack method pairs with the column and constraint methods of the same
    ''' version suffix.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiFlag3"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            ' The grant text matches TipiChiamataTipiProblemaAutorizzati: view definition for
            ' public users, select for the three roles.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script

        End Get
    End Property


    ''' <summary>
    ''' Column list for 2.5.9. DescrizioneFlag3 carries an explicit Latin1_General_CI_AS collation
    ''' here, so comparisons on it are case- and accent-insensitive whatever the database default
    ''' is.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
            vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL," & _
            vbTab & "[DescrizioneFlag3] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
            vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL," & _
            " ) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Key on (SIDOrganizzazione, SIDFlag3), so each flag identifier is unique within an
    ''' organization. The tabs inside the column list are only whitespace to SQL Server.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           vbTab & "  [SIDOrganizzazione] ASC," & _
           vbTab & "  [SIDFlag3] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' The 2.5.9 step only creates the table when it is absent, using the 2.5.9 columns and key. It
    ''' never alters an existing table.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String

        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneSubroutine As Version = New Version(2, 5, 9)
        Dim strColonne As String = Me.ScriptCreazioneColonne_2_5_9
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_2_5_9

        Dim StrScript As String = "  BEGIN TRANSACTION"

        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function

    ''' <summary>
    ''' The 3.0.0 columns drop the explicit COLLATE, so a table created by this version gets the
    ''' database default collation for DescrizioneFlag3. A table created earlier keeps its
    ''' collation, because the 3.0.0 script does not rebuild existing tables.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
            vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL," & _
            vbTab & "[DescrizioneFlag3] [char](100) NOT NULL," & _
            vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL," & _
            vbTab & ") ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Same two-column key as 2.5.9. The constraint name PK_&lt;name&gt; stays the same across
    ''' versions.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag3] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Create-if-missing for 3.0.0. On an existing table it only prints, so the schema stays as
    ''' 2.5.9 left it.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String

        MyBase.ScriptServicePack_3_0_0()

        Dim VersioneSubroutine As Version = New Version(3, 0, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_0_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_0_0

        Dim StrScript As String = "  BEGIN TRANSACTION"

        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function

    ''' <summary>
    ''' The 3.5.0 layout adds SwDisabled between DescrizioneFlag3 and SIDOperatoreModifica. The
    ''' migration below writes 0 into it for copied rows.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
            vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL," & _
            vbTab & "[DescrizioneFlag3] [char](100) NOT NULL," & _
            " [SwDisabled] [bit] NOT NULL," & _
            vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL" & _
            vbTab & ") ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Unchanged key. It is added to the rebuilt table only after the old table is dropped, because
    ''' the old table still holds the PK_&lt;name&gt; constraint name until then.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag3] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Unlike the earlier steps, 3.5.0 also upgrades an existing table. It builds Tmp_&lt;name&gt;
    ''' with the new columns and copies the rows across with SwDisabled = 0. It then drops the old
    ''' table, renames the copy and re-adds the primary key, all in one transaction.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneSubroutine As Version = New Version(3, 5, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' With XACT_ABORT ON, any run-time error rolls back the whole transaction. A failure after
        ' DROP TABLE therefore cannot leave the database without the table or with only
        ' Tmp_<name>.
        Dim StrScript As String = "  SET XACT_ABORT ON"
        StrScript = StrScript & "  BEGIN TRANSACTION"

        ' Upper-cases the name with UCase instead of ToUpper. The comparison is the same
        ' case-insensitive lookup in sys.objects.
        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Version " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' New-database path: the table is created from the 3.5.0 columns, and the key is added by
        ' the next fragment.
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne
        StrScript = StrScript & "       " & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Version " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
        ' The temporary table has the 3.5.0 column list but no primary key yet. Its name
        ' Tmp_<name> must not already exist, or the CREATE fails and the transaction rolls back.
        StrScript = StrScript & "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & strColonne
        ' The copy runs only when the old table has at least one row. DROP and rename below run
        ' either way, so an empty table is rebuilt without a copy.
        StrScript = StrScript & "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
        StrScript = StrScript & vbTab & "        BEGIN"
        ' The INSERT runs through EXEC as a separate dynamic batch. It is compiled only when this
        ' branch executes, after Tmp_<name> has been created in the same transaction.
        StrScript = StrScript & vbTab & "          EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDFlag3, DescrizioneFlag3,"
        StrScript = StrScript & "                   SwDisabled, SIDOperatoreModifica, DataModifica)"
        StrScript = StrScript & "                   SELECT SIDOrganizzazione, SIDFlag3, DescrizioneFlag3,"
        ' The literal 0 fills SwDisabled for every copied row. For example, (Org A, Flag X,
        ' 'Urgente', op, date) arrives as (Org A, Flag X, 'Urgente', 0, op, date).
        StrScript = StrScript & "                     0, SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK TABLOCKX takes an exclusive lock on the old table and holds it to the end of
        ' the transaction, so no row can be written to it between the copy and the DROP.
        StrScript = StrScript & "                     FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        StrScript = StrScript & "         END"
        ' Dropping the old table also removes its PK_<name> constraint, which frees the name for
        ' the key added after the rename.
        StrScript = StrScript & "       DROP TABLE dbo." & Me.NomeOggetto
        ' sp_rename with 'OBJECT' gives the copy the original name, so grants and scripts that use
        ' dbo.<name> address the rebuilt table.
        StrScript = StrScript & "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
        ' The primary key goes on only now, once the original name and the constraint name are
        ' both free.
        StrScript = StrScript & "       " & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function

End Class


''' <summary>
''' Elemento Database della categoria
''' </summary>
Public Class Tabella_TipiFlag1
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Constructor for TipiFlag1, following the same pattern as TipiFlag3: creation version 2.5.0,
    ''' scripts from 2.5.9 onward.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiFlag1"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String

            ' Public users get view definition only. Read access goes to the supervisor, operator
            ' and call-center roles.
            Script = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script

        End Get
    End Property


    ''' <summary>
    ''' Same 2.5.9 layout as TipiFlag3 with the Flag1 columns. DescrizioneFlag1 carries the explicit
    ''' Latin1_General_CI_AS collation.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
            vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," & _
            vbTab & "[DescrizioneFlag1] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," & _
            vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL," & _
            " ) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Key on (SIDOrganizzazione, SIDFlag1). Duplicates within an organization raise an error.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           vbTab & "  [SIDOrganizzazione] ASC," & _
           vbTab & "  [SIDFlag1] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Creates the 2.5.9 table only when no object of that name exists. Otherwise it just prints.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String

        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneSubroutine As Version = New Version(2, 5, 9)
        Dim strColonne As String = Me.ScriptCreazioneColonne_2_5_9
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_2_5_9

        Dim StrScript As String = "  BEGIN TRANSACTION"

        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function


    ''' <summary>
    ''' The 3.0.0 columns have no explicit collation. They apply only when the table is created by
    ''' this version.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
            vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," & _
            vbTab & "[DescrizioneFlag1] [char](100) NOT NULL," & _
            vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL," & _
            vbTab & ") ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' The key is identical to 2.5.9, under the same constraint name.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag1] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function


    ''' <summary>
    ''' The 3.0.0 step leaves an existing table as it is and only prints the no-change message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String

        MyBase.ScriptServicePack_3_0_0()

        Dim VersioneSubroutine As Version = New Version(3, 0, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_0_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_0_0

        Dim StrScript As String = "  BEGIN TRANSACTION"

        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Versione " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function


    ''' <summary>
    ''' The 3.5.0 layout inserts SwDisabled after DescrizioneFlag1, matching the column order the
    ''' migration INSERT below lists.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Return _
            " (" & _
            vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
            vbTab & "[SIDFlag1] [uniqueidentifier] NOT NULL," & _
            vbTab & "[DescrizioneFlag1] [char](100) NOT NULL," & _
            " [SwDisabled] [bit] NOT NULL," & _
            vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
            vbTab & "[DataModifica] [datetime] NOT NULL" & _
            vbTab & ") ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Same key, applied after the rebuild once the old table and its constraint are gone.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Return _
           " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag1] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function

    ''' <summary>
    ''' Mirrors the TipiFlag3 3.5.0 step: create when missing, otherwise rebuild through
    ''' Tmp_&lt;name&gt;, copying rows with SwDisabled = 0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneSubroutine As Version = New Version(3, 5, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' XACT_ABORT ON ties every statement below to a single all-or-nothing transaction.
        Dim StrScript As String = "  SET XACT_ABORT ON"
        StrScript = StrScript & "  BEGIN TRANSACTION"

        StrScript = StrScript & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Version " & VersioneSubroutine.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        StrScript = StrScript & "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne
        StrScript = StrScript & "       " & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & "   ELSE"
        StrScript = StrScript & "     BEGIN"
        StrScript = StrScript & "       PRINT 'Version " & VersioneSubroutine.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
        ' The new table is built beside the old one before any data moves. The old table stays
        ' intact until the copy has run.
        StrScript = StrScript & "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & strColonne
        StrScript = StrScript & "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
        StrScript = StrScript & vbTab & "        BEGIN"
        ' The dynamic INSERT names its target columns explicitly, so the six values land by name
        ' rather than by table position.
        StrScript = StrScript & vbTab & "          EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDFlag1, DescrizioneFlag1,"
        StrScript = StrScript & "                   SwDisabled, SIDOperatoreModifica, DataModifica)"
        StrScript = StrScript & "                   SELECT SIDOrganizzazione, SIDFlag1, DescrizioneFlag1,"
        StrScript = StrScript & "                     0, SIDOperatoreModifica, DataModifica"
        StrScript = StrScript & "                     FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        StrScript = StrScript & "         END"
        ' The drop and the rename follow the copy inside the same transaction. Under the exclusive
        ' lock, no other session can read or write the table in between.
        StrScript = StrScript & "       DROP TABLE dbo." & Me.NomeOggetto
        StrScript = StrScript & "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
        ' Re-adding PK_<name> last restores uniqueness of (SIDOrganizzazione, SIDFlag1). If the
        ' copied rows held duplicate pairs, this statement would fail and the transaction would
        ' roll back.
        StrScript = StrScript & "       " & strConstraint
        StrScript = StrScript & "     END"
        StrScript = StrScript & " COMMIT"

        Return StrScript

    End Function

End Class
