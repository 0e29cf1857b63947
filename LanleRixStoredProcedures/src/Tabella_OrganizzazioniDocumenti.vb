' Builds SQL Server script text that creates seven document tables and grants access to them. Each
' class derives from ElementoDatabaseGenerico. Its constructor sets the object kind, table name
' and creation version in inherited fields. For each schema version it overrides, it supplies a
' column-list fragment and a primary-key fragment, and ScriptServicePack joins them into one
' transactional batch that creates the table only when no object with that name exists.
' PostazioniDocumenti and SEGruppiDiServiziServiziEnterpriseDocumenti override both the 3.0.2 and
' 3.5.0 methods; the other five override only 3.5.0. Nothing here runs SQL: every member only
' returns strings to its caller.
Imports LanleRix.StoredProcedures.FunzioniComuni35

#Region "TABELLE"

#Region "Tabelle_3_5_0"

''' <summary>
''' Describes the table keyed by SIDOrganizzazione and SIDDocumento, created from schema 3.5.0
''' onward.
''' </summary>
Public Class Tabella_OrganizzazioniDocumenti
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor receives the schema version first; the three inherited fields are then
    ''' set, and the name is what the script members below read through NomeOggetto.
    ''' </summary>
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "OrganizzazioniDocumenti"
        ' The creation version is 3.5.0, and this class overrides only the 3.5.0 script members.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two GRANT statements separated by a single carriage return. For this class that is
    ''' "grant view definition on [dbo].[OrganizzazioniDocumenti] to [&lt;UtentiPublic&gt;]"
    ''' followed by a SELECT grant to the three role names; no write permissions are granted here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retVal = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            retVal &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Returns only the parenthesised column list and the ON [PRIMARY] clause. It starts with a
    ''' space so it can follow "CREATE TABLE dbo.&lt;name&gt;" directly. Every column is NOT NULL,
    ''' which the primary key below requires for its columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        ' char(255) stores NomeDocumento blank-padded to 255 characters, and varbinary(max) has no
        ' fixed length. varbinary(85) matches the width SQL Server uses for security identifiers.
        Return " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDDocumento] [uniqueidentifier] NOT NULL," &
        " [NomeDocumento] [char](255) NOT NULL," &
        " [IsLink] [bit] NOT NULL," &
        " [ImageDocumento] [varbinary](max) NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Adds the clustered key PK_&lt;name&gt; on (SIDOrganizzazione, SIDDocumento), so rows are
    ''' ordered by organization first. With IGNORE_DUP_KEY = OFF, inserting an existing pair raises
    ''' an error instead of silently skipping the row.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' The base implementation is called first, but its returned string is not used. The whole
    ''' script comes from the fragments built below.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim versione As New Version(3, 5, 0)
        ' Both fragments are built before the batch. The column list must come before the
        ' constraint because the ALTER TABLE targets the table the CREATE TABLE has just made.
        Dim stcc = ScriptCreazioneColonne_3_5_0()
        Dim saqc = ScriptAggiuntaConstraint_3_5_0()

        ' Every piece begins with spaces and none ends with a newline, so the batch is a single
        ' line whose tokens are kept apart only by those leading spaces.
        Dim query = "  BEGIN TRANSACTION"
        ' Both sides are uppercased, so an existing "organizzazionidocumenti" counts as present.
        ' The test reads sys.objects by name alone, so an object of any type with this name sends
        ' the batch to the ELSE branch.
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' Traced, this yields "CREATE TABLE dbo.OrganizzazioniDocumenti (…) ON [PRIMARY] ALTER
        ' TABLE dbo.OrganizzazioniDocumenti ADD CONSTRAINT PK_OrganizzazioniDocumenti PRIMARY KEY
        ' CLUSTERED (…)". Because both sit inside the same BEGIN/END, the key is added only when
        ' the table is created here.
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        ' When the table already exists, the batch only prints that nothing changed, so running it
        ' again leaves the schema as it is.
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        ' COMMIT closes the transaction opened at the start, whichever branch ran.
        query &= " COMMIT"

        Return query
    End Function

End Class

''' <summary>
''' Same layout as OrganizzazioniDocumenti, with SIDPiano added between the organization and
''' document columns; created from 3.5.0.
''' </summary>
Public Class Tabella_PianiDocumenti
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "PianiDocumenti"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Same grant pair as the other tables; only the bracketed table name differs.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retVal = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            retVal &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Eight NOT NULL columns. The three SID columns before NomeDocumento form the key, so renaming
    ''' one here needs the same change in ScriptAggiuntaConstraint_3_5_0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Return " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDPiano] [uniqueidentifier] NOT NULL," &
        " [SIDDocumento] [uniqueidentifier] NOT NULL," &
        " [NomeDocumento] [char](255) NOT NULL," &
        " [IsLink] [bit] NOT NULL," &
        " [ImageDocumento] [varbinary](max) NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' The key order is SIDOrganizzazione, SIDPiano, SIDDocumento. A query filtering on
    ''' SIDOrganizzazione alone can still seek on the clustered index prefix.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDPiano] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Builds the same guarded CREATE-or-PRINT batch as the other classes, with 3.5.0 as the
    ''' printed version.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim versione As New Version(3, 5, 0)
        Dim stcc = ScriptCreazioneColonne_3_5_0()
        Dim saqc = ScriptAggiuntaConstraint_3_5_0()

        Dim query = "  BEGIN TRANSACTION"
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' This expands to "CREATE TABLE dbo.PianiDocumenti (…) ON [PRIMARY] ALTER TABLE
        ' dbo.PianiDocumenti ADD CONSTRAINT PK_PianiDocumenti …" inside the creation branch.
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function

End Class

''' <summary>
''' Keyed by SIDOrganizzazione, SIDPostazione and SIDDocumento. This class overrides both the 3.0.2
''' and the 3.5.0 script members.
''' </summary>
Public Class Tabella_PostazioniDocumenti
    Inherits ElementoDatabaseGenerico


    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "PostazioniDocumenti"
        ' The creation version here is 3.0.2, unlike the tables that start at 3.5.0.
        VersioneDiCreazione_inherited = New System.Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Same grant pair as the other tables, with PostazioniDocumenti as the target.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retVal = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            retVal &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Column list for 3.0.2. Its text matches ScriptCreazioneColonne_3_5_0 character for
    ''' character, tabs included.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Return " (" &
        "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        "	[SIDPostazione] [uniqueidentifier] NOT NULL," &
        "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
        "	[NomeDocumento] [char](255) NOT NULL," &
        "	[IsLink] [bit] NOT NULL," &
        "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
        "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        "	[DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Three-column clustered key; every column in it is declared NOT NULL in the matching column
    ''' list.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDPostazione] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function


    ''' <summary>
    ''' Builds the 3.0.2 batch from the 3.0.2 fragments; its PRINT lines report version 3.0.2.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()

        Dim versione As New Version(3, 0, 2)
        Dim stcc = ScriptCreazioneColonne_3_0_2()
        Dim saqc = ScriptAggiuntaConstraint_3_0_2()

        Dim query = "  BEGIN TRANSACTION"
        ' Same name-only, case-insensitive existence test as the 3.5.0 batch. Whichever of the two
        ' runs first creates the table.
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' The creation branch creates the table from the 3.0.2 columns and adds
        ' PK_PostazioniDocumenti in the same branch.
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function

    ''' <summary>
    ''' Returns the same text as ScriptCreazioneColonne_3_0_2, so either batch produces an identical
    ''' table.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Return " (" &
        "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        "	[SIDPostazione] [uniqueidentifier] NOT NULL," &
        "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
        "	[NomeDocumento] [char](255) NOT NULL," &
        "	[IsLink] [bit] NOT NULL," &
        "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
        "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        "	[DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Same key as ScriptAggiuntaConstraint_3_0_2.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDPostazione] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' If the 3.0.2 batch has already created the table, this batch takes the ELSE branch and only
    ''' prints "Nessuna modifica" for 3.5.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim versione As New Version(3, 5, 0)
        Dim stcc = ScriptCreazioneColonne_3_5_0()
        Dim saqc = ScriptAggiuntaConstraint_3_5_0()

        Dim query = "  BEGIN TRANSACTION"
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function
End Class

''' <summary>
''' Keyed by SIDOrganizzazione, SIDRoom and SIDDocumento; created from 3.5.0.
''' </summary>
Public Class Tabella_RoomsDocumenti
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "RoomsDocumenti"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Same grant pair, targeting RoomsDocumenti.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retVal = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            retVal &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' SIDRoom takes the middle position; the other seven columns match the sibling document
    ''' tables.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Return " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDRoom] [uniqueidentifier] NOT NULL," &
        " [SIDDocumento] [uniqueidentifier] NOT NULL," &
        " [NomeDocumento] [char](255) NOT NULL," &
        " [IsLink] [bit] NOT NULL," &
        " [ImageDocumento] [varbinary](max) NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Clustered key (SIDOrganizzazione, SIDRoom, SIDDocumento); a duplicate triple fails on
    ''' insert.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDRoom] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Builds the same guarded batch as the sibling tables, with version 3.5.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim versione As New Version(3, 5, 0)
        Dim stcc = ScriptCreazioneColonne_3_5_0()
        Dim saqc = ScriptAggiuntaConstraint_3_5_0()

        Dim query = "  BEGIN TRANSACTION"
        ' Uppercasing both sides means a table named in any letter case, such as "ROOMSDOCUMENTI",
        ' prevents the creation.
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function

End Class

''' <summary>
''' Four-column key: organization, SIDGruppoDiServizi, SIDServizioEnterprise and document. This
''' class overrides both the 3.0.2 and the 3.5.0 members.
''' </summary>
Public Class Tabella_SEGruppiDiServiziServiziEnterpriseDocumenti
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "SEGruppiDiServiziServiziEnterpriseDocumenti"
        ' Created from 3.0.2, like PostazioniDocumenti.
        VersioneDiCreazione_inherited = New System.Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Same grant pair, targeting SEGruppiDiServiziServiziEnterpriseDocumenti.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retVal = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            retVal &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Here each column name abuts its bracketed type with no space. T-SQL still parses it, because
    ''' bracketed identifiers delimit themselves, so the resulting table matches the 3.5.0
    ''' definition.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Return " (" &
        "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," &
        " [SIDGruppoDiServizi][uniqueidentifier] NOT NULL," &
        "	[SIDServizioEnterprise][uniqueidentifier] NOT NULL," &
        "	[SIDDocumento][uniqueidentifier] NOT NULL," &
        "	[NomeDocumento][char](255) NOT NULL," &
        "	[IsLink][bit] NOT NULL," &
        "	[ImageDocumento][varbinary](MAX) NOT NULL," &
        "	[SIDOperatoreModifica][varbinary](85) NOT NULL," &
        "	[DataModifica][datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Four-column clustered key, in the same order as the columns are declared.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDGruppoDiServizi] ASC," &
        "  [SIDServizioEnterprise] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Builds the 3.0.2 batch: the table is created only if no object of that name exists yet.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()

        Dim versione As New Version(3, 0, 2)
        Dim stcc = ScriptCreazioneColonne_3_0_2()
        Dim saqc = ScriptAggiuntaConstraint_3_0_2()

        Dim query = "  BEGIN TRANSACTION"
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' The long table name appears in both the CREATE TABLE and the constraint name, giving
        ' PK_SEGruppiDiServiziServiziEnterpriseDocumenti.
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function

    ''' <summary>
    ''' Same columns as the 3.0.2 list, written with spaces between names and types.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Return " (" &
        "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," &
        "	[SIDServizioEnterprise] [uniqueidentifier] NOT NULL," &
        "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
        "	[NomeDocumento] [char](255) NOT NULL," &
        "	[IsLink] [bit] NOT NULL," &
        "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
        "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        "	[DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Same key as ScriptAggiuntaConstraint_3_0_2.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDGruppoDiServizi] ASC," &
        "  [SIDServizioEnterprise] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' If the 3.0.2 batch has already run, the table exists and this batch only prints that nothing
    ''' changed.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim versione As New Version(3, 5, 0)
        Dim stcc = ScriptCreazioneColonne_3_5_0()
        Dim saqc = ScriptAggiuntaConstraint_3_5_0()

        Dim query = "  BEGIN TRANSACTION"
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function
End Class

''' <summary>
''' Same four-column layout and key as SEGruppiDiServiziServiziEnterpriseDocumenti, but stored in a
''' separate table created from 3.5.0.
''' </summary>
Public Class Tabella_SEGruppiDiServiziServiziEnterpriseDocumentiPubblici
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        ' The name differs from the previous class only by the suffix "Pubblici". The existence
        ' test compares the whole name, so each table is checked on its own.
        NomeOggetto_inherited = "SEGruppiDiServiziServiziEnterpriseDocumentiPubblici"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Same grant pair; the role list is the same as for every table here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retVal = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            retVal &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Nine NOT NULL columns, the first four forming the key.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Return " (" &
        "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," &
        "	[SIDServizioEnterprise] [uniqueidentifier] NOT NULL," &
        "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
        "	[NomeDocumento] [char](255) NOT NULL," &
        "	[IsLink] [bit] NOT NULL," &
        "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
        "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        "	[DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' The clustered key order follows the column order, starting with SIDOrganizzazione.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDGruppoDiServizi] ASC," &
        "  [SIDServizioEnterprise] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Same guarded 3.5.0 batch; the PRINT text carries this table's name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim versione As New Version(3, 5, 0)
        Dim stcc = ScriptCreazioneColonne_3_5_0()
        Dim saqc = ScriptAggiuntaConstraint_3_5_0()

        Dim query = "  BEGIN TRANSACTION"
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function
End Class

''' <summary>
''' Keyed by SIDOrganizzazione, SIDSito and SIDDocumento; created from 3.5.0.
''' </summary>
Public Class Tabella_SitiDocumenti
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "SitiDocumenti"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Same grant pair, targeting SitiDocumenti.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retVal = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            retVal &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' SIDSito takes the middle position; NomeDocumento stays blank-padded char(255), as in the
    ''' other tables.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Return " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDSito] [uniqueidentifier] NOT NULL," &
        " [SIDDocumento] [uniqueidentifier] NOT NULL," &
        " [NomeDocumento] [char](255) NOT NULL," &
        " [IsLink] [bit] NOT NULL," &
        " [ImageDocumento] [varbinary](max) NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Clustered key (SIDOrganizzazione, SIDSito, SIDDocumento) with duplicate keys rejected.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDSito] ASC," &
        "  [SIDDocumento] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Builds the same guarded batch as the sibling tables, with version 3.5.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim versione As New Version(3, 5, 0)
        Dim stcc = ScriptCreazioneColonne_3_5_0()
        Dim saqc = ScriptAggiuntaConstraint_3_5_0()

        Dim query = "  BEGIN TRANSACTION"
        query &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' This expands to "CREATE TABLE dbo.SitiDocumenti (…) ON [PRIMARY] ALTER TABLE
        ' dbo.SitiDocumenti ADD CONSTRAINT PK_SitiDocumenti …", and runs only when no object named
        ' SitiDocumenti exists.
        query &= "       CREATE TABLE dbo." & NomeOggetto & stcc & saqc
        query &= "     END"
        query &= "   ELSE"
        query &= "     BEGIN"
        query &= "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        query &= "     END"
        query &= " COMMIT"

        Return query
    End Function
End Class

#End Region


#End Region
