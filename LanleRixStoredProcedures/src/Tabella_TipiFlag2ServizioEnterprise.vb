''' <summary>
''' Produces the T-SQL that creates or upgrades the TipiFlag2ServizioEnterprise table for release
''' 3.0.2, where it first appears, and for 3.5.0, plus its grant script. Each ScriptServicePack
''' method builds the column script and key script for the same release and runs them in one
''' transaction guarded by a name lookup in sys.objects. On creation in 3.0.2 the table is seeded
''' with one row per organisation. The 3.5.0 upgrade rebuilds the table to add SwDisabled while
''' keeping the same key. Fragments are joined without line breaks, so each must begin with
''' whitespace.
''' </summary>
Public Class Tabella_TipiFlag2ServizioEnterprise

  Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiFlag2ServizioEnterprise"
    VersioneDiCreazione_inherited = New System.Version(3, 0, 2)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      ' Builds the grant pair: view definition for UtentiPublic, then select for three roles,
      ' separated by vbCr.
      Dim Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Script
    End Get
  End Property

  ''' <summary>
  ''' The column list starts with the parenthesis so it can follow "CREATE TABLE dbo.&lt;name&gt;"
  ''' directly.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
    Dim Script As String
    Script = " (" &
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
    "	[SIDFlag2ServizioEnterprise] [uniqueidentifier] NOT NULL," &
    "	[DescrizioneFlag2ServizioEnterprise] [char](100) NOT NULL," &
    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
    "	[DataModifica] [datetime] NOT NULL" &
    "	) ON [PRIMARY]"
    Return Script
  End Function

  ''' <summary>
  ''' The key is organisation plus SIDFlag2ServizioEnterprise, so each organisation can hold a given
  ''' flag id only once.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
    Dim Script As String
    Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
    "  (" &
    "  [SIDOrganizzazione] ASC," &
    "  [SIDFlag2ServizioEnterprise] ASC" &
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
    ' Seeding runs inside EXEC, so the INSERT into the table created just above is compiled only
    ' when executed. Every quote inside the string is doubled.
    Script = Script & "       EXEC('"
    Script = Script & "         DECLARE @SIDOrganizzazione uniqueidentifier"
    ' The cursor walks Organizzazioni and inserts one row per organisation. With three
    ' organisations, three rows appear, each with the fixed GUID literal, the current login SID
    ' from suser_sid() and the current time.
    Script = Script & "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
    Script = Script & "         OPEN Cursore"
    Script = Script & "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    Script = Script & "         WHILE @@FETCH_STATUS = 0"
    Script = Script & "           BEGIN"
    Script = Script & "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise, SIDOperatoreModifica, DataModifica)"
    ' The text of resource Flag_Postazione_predefinito sits between doubled quotes, so it becomes
    ' the quoted description inside the dynamic SQL.
    Script = Script & "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Flag_Postazione_predefinito & "'', suser_sid(), getdate())"
    Script = Script & "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    Script = Script & "           END"
    Script = Script & "         CLOSE Cursore"
    Script = Script & "         DEALLOCATE Cursore"
    Script = Script & "         ')"
    Script = Script & "     END"
    ' An existing table is left untouched in 3.0.2, so the seed rows are written only when this
    ' script creates the table.
    Script = Script & "   ELSE"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Script = Script & "     END"
    Script = Script & " COMMIT"
    Return Script

  End Function

  ''' <summary>
  ''' Release 3.5.0 adds the NOT NULL column SwDisabled; the key columns stay the same as in 3.0.2.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Script As String
    Script = " (" &
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
    "	[SIDFlag2ServizioEnterprise] [uniqueidentifier] NOT NULL," &
    "	[DescrizioneFlag2ServizioEnterprise] [char](100) NOT NULL," &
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
    "  [SIDFlag2ServizioEnterprise] ASC" &
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Script
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneCorrente As New System.Version(3, 5, 0)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptConstraint = ScriptAggiuntaConstraint_3_5_0()

    Dim Script As String

    ' XACT_ABORT ON rolls back the whole transaction on any runtime error, so the original table
    ' survives a failed rebuild.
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

    ' The rebuild runs in this order: create Tmp_<name>, copy the rows, drop the old table, rename
    ' the copy, then add the key. ScriptConstraint names PK_<name> on dbo.<name>, and that must
    ' apply to the new table once the old one is gone.
    Script = Script & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne

    ' An empty table skips the copy. Otherwise each row keeps its values, gets SwDisabled = 0, and
    ' is read under an exclusive table lock held until COMMIT.
    Script = Script & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    Script = Script & "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFlag2ServizioEnterprise,"
    Script = Script & "                 DescrizioneFlag2ServizioEnterprise, SwDisabled, SIDOperatoreModifica, DataModifica)"
    Script = Script & "                 SELECT SIDOrganizzazione, SIDFlag2ServizioEnterprise,"
    Script = Script & "                   DescrizioneFlag2ServizioEnterprise, 0, SIDOperatoreModifica, DataModifica"
    Script = Script & "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    Script = Script & "       DROP TABLE dbo." & NomeOggetto

    ' sp_rename with 'OBJECT' gives the rebuilt copy the original table name before the key is
    ' added.
    Script = Script & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "

    Script = Script & "       " & ScriptConstraint
    Script = Script & "     END"
    Script = Script & " COMMIT"
    Return Script

  End Function

End Class
