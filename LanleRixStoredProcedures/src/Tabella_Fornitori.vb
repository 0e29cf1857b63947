''' <summary>
''' Defines the supplier table "Fornitori" for the shared database-object base class. It produces
''' the T-SQL that grants access to the table and that creates or upgrades it for schema versions
''' 2.5.9 and 3.5.0. Each service-pack method first calls the base implementation. It then joins the
''' column list from the matching ScriptCreazioneColonne method and the primary-key statement from
''' the matching ScriptAggiuntaConstraint method, and wraps them in one transaction. No method in
''' this class calls the 3.0.0 column and constraint scripts. The constructor fills the inherited
''' type, name and creation-version fields before any script is built.
''' </summary>
Public Class Tabella_Fornitori
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The version passed in goes to the base constructor, and the three inherited fields are then
  ''' set for this table, with 2.5.0 as its creation version.
  ''' </summary>
  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "Fornitori"
    VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim _ThisScript As String
      ' Public users may only see the table's definition; reading rows is granted just to the
      ' three LanleRix roles.
      _ThisScript = $"grant view definition on [dbo].[{NomeOggetto}] to [{FunzioniComuni35.UtentiPublic}]{vbCr}"
      ' The two grant statements are separated only by a carriage return, so the returned text
      ' holds two statements for one batch.
      _ThisScript &= $"grant select on [dbo].[{NomeOggetto}] to [{FunzioniComuni35.SupervisoriLanleRix}], [{FunzioniComuni35.OperatoriLanleRix}], [{FunzioniComuni35.CallCenterLanleRix}]"
      Return _ThisScript
    End Get
  End Property

  ''' <summary>
  ''' The parenthesised column list is appended straight after "CREATE TABLE dbo.&lt;name&gt;".
  ''' Columns are separated by tabs rather than line breaks, and DescrizioneFornitore carries an
  ''' explicit case-insensitive collation.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
    Return " (" &
                   vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                   vbTab & "[SIDFornitore] [uniqueidentifier] NOT NULL," &
                   vbTab & "[DescrizioneFornitore] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," &
                   vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                   vbTab & "[DataModifica] [datetime] NOT NULL," &
                   " ) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' The clustered key is composite, organisation first and then supplier, so a supplier identifier
  ''' only has to be unique within one organisation. Its name is "PK_" plus the table name, for
  ''' example PK_Fornitori.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Return $" ALTER TABLE dbo.{NomeOggetto} ADD CONSTRAINT" &
                                                    $"  PK_{NomeOggetto} PRIMARY KEY CLUSTERED" &
                                                    "  (" &
                                                    vbTab & "  [SIDOrganizzazione] ASC," &
                                                    vbTab & "  [SIDFornitore] ASC" &
                                                    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' The 2.5.9 script creates the table only when it is absent. When the table already exists it
  ''' only prints a message and leaves the table unchanged.
  ''' </summary>
  Public Overrides Function ScriptServicePack_2_5_9() As String
    MyBase.ScriptServicePack_2_5_9()
    Dim _VersioneScript As Version = New Version(2, 5, 9)
    Dim _ColonneTabella As String, _ConstraintTabella As String, _Script As String
    _ColonneTabella = ScriptCreazioneColonne_2_5_9()
    _ConstraintTabella = ScriptAggiuntaConstraint_2_5_9()
    _Script = "  BEGIN TRANSACTION"
    ' Both sides are upper-cased, so an object named "fornitori" in any letter case counts as
    ' existing. sys.objects lists every object type, so any object with that name prevents
    ' creation.
    _Script &= $"   IF NOT EXISTS(select name from sys.objects where upper(name) = '{NomeOggetto_inherited.ToUpper}')"
    _Script &= "     BEGIN"
    _Script &= $"       PRINT 'Versione {_VersioneScript.ToString} - Creazione oggetto {NomeOggetto}'"
    _Script &= $"       CREATE TABLE dbo.{NomeOggetto}{_ColonneTabella}{_ConstraintTabella}"
    _Script &= "     END"
    _Script &= "   ELSE"
    _Script &= "     BEGIN"
    _Script &= $"       PRINT 'Versione {_VersioneScript.ToString} - Aggiornamento oggetto {NomeOggetto} - Nessuna modifica rispetto alla versione precedente'"
    _Script &= "     END"
    _Script &= $" COMMIT"
    Return _Script
  End Function

  ''' <summary>
  ''' Same five columns as 2.5.9, but without an explicit collation, so DescrizioneFornitore takes
  ''' the database default collation.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    Return " (" &
                   vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                   vbTab & "[SIDFornitore] [uniqueidentifier] NOT NULL," &
                   vbTab & "[DescrizioneFornitore] [char](100) NOT NULL," &
                   vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                   vbTab & "[DataModifica] [datetime] NOT NULL" &
                   vbTab & ") ON [PRIMARY]"
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Return $" ALTER TABLE dbo.{NomeOggetto} ADD CONSTRAINT" &
                                                    $"  PK_{NomeOggetto} PRIMARY KEY CLUSTERED" &
                                                    "  (" &
                                                    "  [SIDOrganizzazione] ASC," &
                                                    "  [SIDFornitore] ASC" &
                                                    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' Adds a disabled flag, contact fields, notes and a creation audit pair. All are NOT NULL with
  ''' no defaults, so the upgrade copy must supply a value for every one of them.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Return " (" &
                   vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                   vbTab & "[SIDFornitore] [uniqueidentifier] NOT NULL," &
                   vbTab & "[DescrizioneFornitore] [char](100) NOT NULL," &
                   " [SwDisabled] [bit] NOT NULL," &
                   vbTab & "[Indirizzo] [nchar](255) NOT NULL," &
                   vbTab & "[Telefono] [char](20) NOT NULL," &
                   vbTab & "[eMail] [char](100) NOT NULL," &
                   vbTab & "[SitoWeb] [char](255) NOT NULL," &
                   vbTab & "[NoteFornitore] [nvarchar](max) NOT NULL," &
                   vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                   vbTab & "[DataModifica] [datetime] NOT NULL," &
                   vbTab & "[SIDOperatoreCreazione] [varbinary](85) NOT NULL," &
                   vbTab & "[DataCreazione] [datetime] NOT NULL" &
                   vbTab & ") ON [PRIMARY]"
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Return $" ALTER TABLE dbo.{NomeOggetto} ADD CONSTRAINT" &
                                                    $"  PK_{NomeOggetto} PRIMARY KEY CLUSTERED" &
                                                    "  (" &
                                                    "  [SIDOrganizzazione] ASC," &
                                                    "  [SIDFornitore] ASC" &
                                                    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim _VersioneScript As New Version(3, 5, 0)
    Dim _ColonneTabella As String, _ConstraintTabella As String, _Script As String
    _ColonneTabella = ScriptCreazioneColonne_3_5_0()
    _ConstraintTabella = ScriptAggiuntaConstraint_3_5_0()
    ' With XACT_ABORT on, any runtime error rolls back the whole transaction, so a failed copy
    ' cannot leave the old table dropped or the new one half-renamed.
    _Script = "  SET XACT_ABORT ON"
    _Script &= "  BEGIN TRANSACTION"
    _Script &= $"   IF NOT EXISTS(select name from sys.objects where upper(name) = '{UCase(NomeOggetto)}')"
    _Script &= "     BEGIN"
    _Script &= $"       PRINT 'Version {_VersioneScript.ToString} - Creazione oggetto {NomeOggetto}'"
    _Script &= $"       CREATE TABLE dbo.{NomeOggetto}{_ColonneTabella}"
    _Script &= $"       {_ConstraintTabella}"
    _Script &= "     END"
    _Script &= "   ELSE"
    _Script &= "     BEGIN"
    _Script &= $"       PRINT 'Version {_VersioneScript.ToString} - Aggiornamento oggetto {NomeOggetto}'"
    ' To upgrade, the script builds the new shape under a Tmp_ name, copies the rows, drops the
    ' old table, renames the copy, and only then adds the primary key.
    _Script &= $"       CREATE TABLE dbo.Tmp_{NomeOggetto}{_ColonneTabella}"
    _Script &= $"       IF EXISTS(SELECT * FROM dbo.{NomeOggetto})"
    ' Inside the EXEC string each '''' becomes '', an empty literal. Each copied row therefore
    ' gets SwDisabled 0, five empty text fields, and creation operator and date taken from its
    ' modification operator and date.
    _Script &= $"         EXEC('INSERT INTO dbo.Tmp_{NomeOggetto} (SIDOrganizzazione, SIDFornitore, DescrizioneFornitore, SwDisabled,"
    _Script &= "           Indirizzo, Telefono, eMail, SitoWeb, Notefornitore,"
    _Script &= "           SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
    _Script &= "         SELECT SIDOrganizzazione, SIDFornitore, DescrizioneFornitore, 0,"
    _Script &= "           '''', '''', '''', '''', '''',"
    _Script &= "           SIDOperatoreModifica, DataModifica, SIDOperatoreModifica, DataModifica"
    ' HOLDLOCK TABLOCKX holds an exclusive table lock until COMMIT, so no row can change between
    ' the copy and the DROP.
    _Script &= $"         FROM dbo.{NomeOggetto} WITH (HOLDLOCK TABLOCKX)')"
    _Script &= $"       DROP TABLE dbo.{NomeOggetto}"
    ' The constraint is added after the rename, so PK_Fornitori is created on the table that now
    ' carries the original name.
    _Script &= $"       EXECUTE sp_rename N'dbo.Tmp_{NomeOggetto}', N'{NomeOggetto}', 'OBJECT' "
    _Script &= $"       {_ConstraintTabella}"
    _Script &= "     END"
    _Script &= " COMMIT"
    Return _Script
  End Function

End Class
