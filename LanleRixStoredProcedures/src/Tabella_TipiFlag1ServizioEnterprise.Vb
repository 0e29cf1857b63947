Public Class Tabella_TipiFlag1ServizioEnterprise


  Inherits ElementoDatabaseGenerico


  Public Sub New(ByVal VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiFlag1ServizioEnterprise"
    VersioneDiCreazione_inherited = New System.Version(3, 0, 2)
  End Sub


  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Script As String
      Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Script
    End Get
  End Property


  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
    Dim Script As String
    Script = " (" &
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
    "	[SIDFlag1ServizioEnterprise] [uniqueidentifier] NOT NULL," &
    "	[DescrizioneFlag1ServizioEnterprise] [char](100) NOT NULL," &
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
    "  [SIDOrganizzazione] ASC," &
    "  [SIDFlag1ServizioEnterprise] ASC" &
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
    Script = Script & "       EXEC('"
    Script = Script & "         DECLARE @SIDOrganizzazione uniqueidentifier"
    Script = Script & "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
    Script = Script & "         OPEN Cursore"
    Script = Script & "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    Script = Script & "         WHILE @@FETCH_STATUS = 0"
    Script = Script & "           BEGIN"
    Script = Script & "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise, SIDOperatoreModifica, DataModifica)"
    Script = Script & "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Flag_Postazione_predefinito & "'', suser_sid(), getdate())"
    Script = Script & "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    Script = Script & "           END"
    Script = Script & "         CLOSE Cursore"
    Script = Script & "         DEALLOCATE Cursore"
    Script = Script & "         ')"
    Script = Script & "     END"
    Script = Script & "   ELSE"
    Script = Script & "     BEGIN"
    Script = Script & "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Script = Script & "     END"
    Script = Script & " COMMIT"
    Return Script

  End Function


  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Dim Script As String
    Script = " (" &
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
    "	[SIDFlag1ServizioEnterprise] [uniqueidentifier] NOT NULL," &
    "	[DescrizioneFlag1ServizioEnterprise] [char](100) NOT NULL," &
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
    "  [SIDFlag1ServizioEnterprise] ASC" &
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Script
  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneCorrente As New System.Version(3, 5, 0)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptConstraint = ScriptAggiuntaConstraint_3_5_0()

    Dim Script As String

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

    Script = Script & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
    Script = Script & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    Script = Script & "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFlag1ServizioEnterprise,"
    Script = Script & "                 DescrizioneFlag1ServizioEnterprise, SwDisabled, SIDOperatoreModifica, DataModifica)"
    Script = Script & "                 SELECT SIDOrganizzazione, SIDFlag1ServizioEnterprise,"
    Script = Script & "                   DescrizioneFlag1ServizioEnterprise, 0, SIDOperatoreModifica, DataModifica"
    Script = Script & "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"

    Script = Script & "       DROP TABLE dbo." & NomeOggetto
    Script = Script & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script = Script & "       " & ScriptConstraint
    Script = Script & "     END"
    Script = Script & " COMMIT"
    Return Script

  End Function

End Class
