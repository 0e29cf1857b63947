''' <summary>
''' Produces the T-SQL that creates or upgrades the ContrattiTipiCopertura table for schema releases
''' 2.5.9, 3.0.2 and 3.5.0, plus its grant script. Each ScriptServicePack_x_y_z method builds the
''' column script and the key script for its own release and wraps them in one transaction. That
''' transaction creates the table when sys.objects has no entry of that name, and upgrades the
''' existing table otherwise. The SQL fragments are concatenated without line breaks, so each
''' fragment must begin with whitespace or the tokens run together.
''' </summary>
Public Class Tabella_ContrattiTipiCopertura

  Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "ContrattiTipiCopertura"
    VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim Script As String
      ' Returns two statements separated by vbCr: view-definition rights for UtentiPublic, then
      ' select rights for the three role names that follow.
      Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Script
    End Get
  End Property

  ''' <summary>
  ''' The 2.5.9 column list starts with the opening parenthesis so it can be appended directly after
  ''' "CREATE TABLE dbo.&lt;name&gt;". DescrizioneCopertura carries an explicit Latin1_General_CI_AS
  ''' collation, which the later releases leave out.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
    Dim Script As String
    Script = " (" &
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
    "	[SIDContratto] [uniqueidentifier] NOT NULL," &
    "	[SIDCopertura] [uniqueidentifier] NOT NULL," &
    "	[DescrizioneCopertura] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," &
    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
    "	[DataModifica] [datetime] NOT NULL," &
    " ) ON [PRIMARY]"
    Return Script
  End Function

  ''' <summary>
  ''' The clustered key is named PK_ plus the table name and has one row per organisation, contract
  ''' and coverage triple. IGNORE_DUP_KEY = OFF makes a duplicate insert fail rather than be
  ''' skipped.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Dim Script As String
    Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
    "  (" &
    "	[SIDOrganizzazione] ASC," &
    "	[SIDContratto] ASC," &
    "	[SIDCopertura] ASC" &
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Script
  End Function

  Public Overrides Function ScriptServicePack_2_5_9() As String
    MyBase.ScriptServicePack_2_5_9()
    Dim VersioneCorrente As New System.Version(2, 5, 9)
    Dim ScriptColonne As String = ScriptCreazioneColonne_2_5_9()
    Dim ScriptConstraint = ScriptAggiuntaConstraint_2_5_9()

    Dim Script As String

    Script = "  BEGIN TRANSACTION"
    ' Upper-casing both sides makes the existence check match whatever case the stored name has.
    Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"

    ' ScriptConstraint begins with a space, so appending it straight after the column list still
    ' yields a separate ALTER TABLE statement.
    Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint

    Script = Script & "     END"
    ' In 2.5.9 an existing table is not altered; the branch only prints a message.
    Script = Script & "   ELSE"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Script = Script & "     END"
    Script = Script & " COMMIT"
    Return Script

  End Function

  ''' <summary>
  ''' The 3.0.2 columns are the same as in 2.5.9, but DescrizioneCopertura has no explicit
  ''' collation, so it takes the database default on creation.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
    Dim Script As String
    Script = " (" &
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
    "	[SIDContratto] [uniqueidentifier] NOT NULL," &
    "	[SIDCopertura] [uniqueidentifier] NOT NULL," &
    "	[DescrizioneCopertura] [char](255) NOT NULL," &
    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
    "	[DataModifica] [datetime] NOT NULL" &
    "	) ON [PRIMARY]"
    Return Script
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
    Dim Script As String
    Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
    "  (" &
    "	[SIDOrganizzazione] ASC," &
    "	[SIDContratto] ASC," &
    "	[SIDCopertura] ASC" &
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Script
  End Function

  Public Overrides Function ScriptServicePack_3_0_2() As String
    MyBase.ScriptServicePack_3_0_2()
    Dim VersioneCorrente As New System.Version(3, 0, 2)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_0_2()
    Dim ScriptConstraint = ScriptAggiuntaConstraint_3_0_2()

    Dim Script As String

    Script = "  BEGIN TRANSACTION"
    Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"

    Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
    Script = Script & "       " & ScriptConstraint
    Script = Script & "     END"
    Script = Script & "   ELSE"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' Every row whose SIDCopertura equals the fixed GUID literal takes its own SIDContratto as its
    ' coverage id; for example, a row with contract A ends with SIDCopertura = A. Since
    ' SIDCopertura is part of the key, the update fails if that triple already exists.
    Script = Script & "       UPDATE ContrattiTipiCopertura"
    Script = Script & "         SET SIDCopertura = SIDContratto"
    Script = Script & "         WHERE SIDCopertura = '00000000-0000-0000-0000-000000000001'"
    Script = Script & "     END"
    Script = Script & " COMMIT"
    Return Script

  End Function

  ''' <summary>
  ''' Release 3.5.0 adds SIDFornitore and SwDisabled, both NOT NULL, so every row copied from the
  ''' old table must be given values for them.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Script As String
    Script = " (" &
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
    "	[SIDFornitore] [uniqueidentifier] NOT NULL," &
    "	[SIDContratto] [uniqueidentifier] NOT NULL," &
    "	[SIDCopertura] [uniqueidentifier] NOT NULL," &
    "	[DescrizioneCopertura] [char](255) NOT NULL," &
    " [SwDisabled] [bit] NOT NULL," &
    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
    "	[DataModifica] [datetime] NOT NULL" &
    "	) ON [PRIMARY]"
    Return Script
  End Function

  ''' <summary>
  ''' SIDFornitore joins the key, so a contract and coverage pair may now repeat once per
  ''' SIDFornitore value.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Dim Script As String
    Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
    "  (" &
    "	[SIDOrganizzazione] ASC," &
    "	[SIDFornitore] ASC," &
    "	[SIDContratto] ASC," &
    "	[SIDCopertura] ASC" &
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Script
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneCorrente As New System.Version(3, 5, 0)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptConstraint = ScriptAggiuntaConstraint_3_5_0()

    Dim Script As String

    ' XACT_ABORT ON makes any runtime error roll back the whole transaction, so a failed rebuild
    ' leaves the original table in place.
    Script = "  SET XACT_ABORT ON"
    Script = Script & "  BEGIN TRANSACTION"
    Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"

    Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
    Script = Script & "       " & ScriptConstraint
    Script = Script & "     END"
    Script = Script & "   ELSE"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"

    ' An existing table is rebuilt in this order: create Tmp_<name>, copy the rows, drop the old
    ' table, rename the copy, then add the key. The key comes last because ScriptConstraint
    ' targets dbo.<name> and names it PK_<name>, and that name is still held by the old table
    ' until the drop.
    Script = Script & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
    ' When the old table is empty, the copy is skipped.
    Script = Script & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    ' The INSERT runs through EXEC, so it is compiled only when reached, after Tmp_<name> exists.
    ' Every quote inside the string is doubled.
    Script = Script & "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " ("
    Script = Script & "           SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura,"
    Script = Script & "           DescrizioneCopertura, SwDisabled, SIDOperatoreModifica, DataModifica)"
    ' Each copied row gets GUID_SISTEMA_internal as SIDFornitore and SwDisabled = 0. The doubled
    ' quotes turn the GUID into a quoted literal inside the EXEC string.
    Script = Script & "         SELECT SIDOrganizzazione, ''" & GUID_SISTEMA_internal.ToString & "'', SIDContratto, SIDCopertura,"
    Script = Script & "           DescrizioneCopertura, 0, SIDOperatoreModifica, DataModifica"
    ' HOLDLOCK TABLOCKX keeps an exclusive lock on the old table until COMMIT, so no rows change
    ' between the copy and the drop.
    Script = Script & "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"

    Script = Script & "       DROP TABLE dbo." & NomeOggetto
    ' sp_rename gives the copy the original name, and the 'OBJECT' argument marks it as a table
    ' rename.
    Script = Script & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script = Script & "       " & ScriptConstraint
    Script = Script & "     END"
    Script = Script & " COMMIT"
    Return Script

  End Function

End Class
