''' <summary>
''' Builds the T-SQL that creates, grants and upgrades the Organizzazioni table for each schema
''' version from 2.5.9 to 3.5.0, by overriding members of ElementoDatabaseGenerico. Each version has
''' three parts. A column function returns the parenthesised column list. A constraint function
''' returns the ALTER TABLE that adds the clustered primary key on SIDOrganizzazione. The
''' ScriptServicePack function for that version wraps both in one transaction: it creates the table
''' when no object of that name exists. Otherwise, from 3.0.0 on, it builds dbo.Tmp_&lt;name&gt; in
''' the new layout, copies the rows, drops the old table, renames the copy and only then adds the
''' key again. Each upgrade reads the columns of the layout before it, so the service packs must run
''' in version order.
''' </summary>
Public Class Tabella_Organizzazioni
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Passes the schema version to the base class and fills the inherited fields that describe the
  ''' object: a table named Organizzazioni, first created in version 2.5.0. The 2.5.9 existence
  ''' check reads that name straight from NomeOggetto_inherited.
  ''' </summary>
  Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "Organizzazioni"
    VersioneDiCreazione_inherited = New Version(2, 5, 0)
  End Sub

  ''' <summary>
  ''' Returns two GRANT statements joined by a carriage return. The first gives VIEW DEFINITION to
  ''' the UtentiPublic principal. The second gives SELECT to the four principals taken from
  ''' FunzioniComuni35. No write permission is granted here. For example, the first statement
  ''' becomes "grant view definition on [dbo].[Organizzazioni] to [...]", with the principal's name
  ''' in brackets.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant As String
    Get

      ' Lo script per il Grant è identico per tutte le versioni.

      Dim Script As String

      Script = "grant view definition on [dbo].[" & _
               NomeOggetto & "] to [" & _
               FunzioniComuni35.UtentiPublic & "]" & vbCr

      ' Assegna i permessi di SELEZIONE sulla tabella ai seguenti utenti
      Script &= "grant select on [dbo].[" & _
                NomeOggetto & "] to [" & _
                FunzioniComuni35.SupervisoriLanleRix & "], [" & _
                FunzioniComuni35.OperatoriLanleRix & "], [" & _
                FunzioniComuni35.CallCenterLanleRix & "], [" & _
                FunzioniComuni35.ConnettoriLanleRix & "]"

      Return Script

    End Get
  End Property
  ''' <summary>
  ''' Column list for 2.5.9. It starts with " (" so that it can follow "CREATE TABLE
  ''' dbo.&lt;name&gt;" directly, and it ends with "ON [PRIMARY]". The tabs only separate tokens in
  ''' the SQL. The two Data...Amministrativa columns are the only nullable ones, so any row insert
  ''' must supply every other column.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
    Return " (" & vbTab & _
           "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           vbTab & "[DescrizioneOrganizzazione] [char](100) NOT NULL," & _
           vbTab & "[HomeServer] [char](50) NOT NULL," & _
           vbTab & "[CallServer] [char](50)  NOT NULL," & _
           vbTab & "[ModificaAnnoRiferimentoAutomaticamente] [bit] NOT NULL," & _
           vbTab & "[AnnoRiferimentoCorrente] [smallint] NOT NULL," & _
           vbTab & "[UltimaChiamataAperta] [int] NOT NULL," & _
           vbTab & "[SospensioneAmministrativa] [bit] NOT NULL," & _
           vbTab & "[DataSospensioneAmministrativa] [datetime] NULL," & _
           vbTab & "[NoteSospensioneAmministrativa] [char](255) NOT NULL," & _
           vbTab & "[BloccoAmministrativo] [bit] NOT NULL," & _
           vbTab & "[DataBloccoAmministrativo] [datetime] NULL," & _
           vbTab & "[NoteBloccoAmministrativo] [char](255) NOT NULL," & _
           vbTab & "[SIDModuloStampaChiamate] [uniqueidentifier] NOT NULL," & _
           vbTab & "[ModuloStampaChiamateBloccato] [bit] NOT NULL," & _
           vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
           vbTab & "[DataModifica] [datetime] NOT NULL" & _
           " ) ON [PRIMARY]"
  End Function
  ''' <summary>
  ''' Adds the clustered primary key PK_&lt;name&gt; on SIDOrganizzazione. Because it is written
  ''' against dbo.&lt;name&gt;, it can run only once the table has its final name. Creating it fails
  ''' if the table holds duplicate SIDOrganizzazione values.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           vbTab & "  [SIDOrganizzazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, " & _
           "ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function
  ''' <summary>
  ''' Only creates the table when it is missing. For an existing table, 2.5.9 changes nothing and
  ''' only prints a message. The fragments are joined with no line breaks, so each one begins with
  ''' spaces to keep the keywords apart.
  ''' </summary>
  Public Overrides Function ScriptServicePack_2_5_9() As String
    ' Aggiunte o modifiche delle colonne durante 2.5.9:
    ' - nessuna.

    ScriptServicePack_2_5_9 = MyBase.ScriptServicePack_2_5_9

    ' Used only in the PRINT texts, where Version.ToString gives "2.5.9".
    Dim VersioneCorrente As New Version(2, 5, 9)
    Dim ScriptColonne As String = ScriptCreazioneColonne_2_5_9()
    Dim ScriptConstraint As String = ScriptAggiuntaConstraint_2_5_9()
    Dim Script As String

    Script = "  BEGIN TRANSACTION"

    ' Compares upper-cased names in sys.objects, so it matches an object of any type, in any
    ' schema, whose name equals Organizzazioni regardless of case. Such an object sends the script
    ' to the ELSE branch.
    Script &= "   IF NOT EXISTS(select name from sys.objects " & _
              "where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Versione " & VersioneCorrente.ToString & _
                   " - Creazione oggetto " & NomeOggetto & "'"
    ' The column list ends in "ON [PRIMARY]" and the constraint text begins with a space. So
    ' CREATE TABLE and ALTER TABLE run as two statements inside the same BEGIN...END, and the key
    ' is added right after the table appears.
    Script &= "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint
    Script &= "     END"
    ' An existing table is left exactly as it is. The branch only reports that there is nothing to
    ' change.
    Script &= "   ELSE"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Versione " & VersioneCorrente.ToString & _
              " - Aggiornamento oggetto " & NomeOggetto & _
              " - Nessuna modifica rispetto alla versione precedente'"
    Script &= "     END"

    ' Closes the transaction opened at the start of the script, whichever branch ran.
    Script &= " COMMIT"

    Return Script

  End Function

  ''' <summary>
  ''' Layout for 3.0.0. It adds three server columns next to CallServer, the hardware print-module
  ''' columns, the log flags and the mail fallback columns. The two Note... columns become
  ''' varchar(MAX). Writing no space between a bracketed name and its type is still valid T-SQL,
  ''' because the brackets close the identifier.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

    Return " (" & _
           vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
           vbTab & "[DescrizioneOrganizzazione][char](100) NOT NULL," & _
           vbTab & "[HomeServer][char](50) NOT NULL," & _
           vbTab & "[CallServer][char](50) NOT NULL," & _
           vbTab & "[CallServerModifica][char](50) NOT NULL," & _
           vbTab & "[CallServerSospensione][char](50) NOT NULL," & _
           vbTab & "[HardwareServerModifica][char](50) NOT NULL," & _
           vbTab & "[ModificaAnnoRiferimentoAutomaticamente][bit] NOT NULL," & _
           vbTab & "[AnnoRiferimentoCorrente][smallint] NOT NULL," & _
           vbTab & "[UltimaChiamataAperta][int] NOT NULL," & _
           vbTab & "[SospensioneAmministrativa][bit] NOT NULL," & _
           vbTab & "[DataSospensioneAmministrativa][datetime] NULL," & _
           vbTab & "[NoteSospensioneAmministrativa][varchar](MAX) NOT NULL," & _
           vbTab & "[BloccoAmministrativo][bit] NOT NULL," & _
           vbTab & "[DataBloccoAmministrativo][datetime] NULL," & _
           vbTab & "[NoteBloccoAmministrativo][varchar](MAX) NOT NULL," & _
           vbTab & "[SIDModuloStampaChiamate][uniqueidentifier] NOT NULL," & _
           vbTab & "[ModuloStampaChiamateBloccato][bit] NOT NULL," & _
           vbTab & "[SIDModuloStampaHardware][uniqueidentifier] NOT NULL," & _
           vbTab & "[ModuloStampaHardwareBloccato][bit] NOT NULL," & _
           vbTab & "[AttivaLogHardware][bit] NOT NULL," & _
           vbTab & "[AttivaLogChiamate][bit] NOT NULL," & _
           vbTab & "[InviaMailInserimentoCarico][bit] NOT NULL," & _
           vbTab & "[InviaMailInserimentoCaricoComeHTML][bit] NOT NULL," & _
           vbTab & "[IndirizzoMailInserimentoCarico][char](100) NOT NULL," & _
           vbTab & "[TestoFallBackOggettoInserimentoCarico][char](100) NOT NULL," & _
           vbTab & "[TestoFallBackMailInserimentoCarico][varchar](MAX) NOT NULL," & _
           vbTab & "[StringaFallBackFormatoNumericoPerMail][char](20) NOT NULL," & _
           vbTab & "[StringaFallBackFormatoDataPerMail][char](30) NOT NULL," & _
           vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
           vbTab & "[DataModifica][datetime] NOT NULL" & _
           vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Same clustered key under the same name as in 2.5.9. The upgrade below depends on that name
  ''' being free only after the old table is dropped.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, " & _
           "ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    ' Aggiunte o modifiche delle colonne durante 3.0.0:
    ' - Aggiunta: CallServerModifica, CallServerSospensione, HardwareServerModifica.
    ' - Modifica tipo dati: 
    '   - NoteSospensioneAmministrativa [char](255)
    '     in NoteSospensioneAmministrativa [varchar](MAX).
    '   - NoteBloccoAmministrativo[char](255)
    '     in NoteBloccoAmministrativo [varchar](MAX).
    ScriptServicePack_3_0_0 = MyBase.ScriptServicePack_3_0_0

    Dim VersioneCorrente As New Version(3, 0, 0)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_0_0()
    Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_0_0()
    Dim Script As String

    ' The transaction covers the create, copy, drop and rename steps. A rollback therefore undoes
    ' a half-finished rebuild.
    Script = "  BEGIN TRANSACTION"

    ' UCase gives the same upper-cased name as ToUpper in the 2.5.9 script, so the existence test
    ' behaves the same way.
    Script &= "   IF NOT EXISTS(select name from sys.objects " & _
              "where upper(name) = '" & UCase(NomeOggetto) & "')"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
                   " - Creazione oggetto " & NomeOggetto & "'"
    ' In the create branch the key is added straight after CREATE TABLE, since no other object can
    ' already hold the name PK_<name> from this table.
    Script &= "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= "   ELSE"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
              " - Aggiornamento oggetto " & NomeOggetto & "'"

    ' Creates the new layout under a temporary name first. If this fails, for example because
    ' dbo.Tmp_<name> already exists, the script rolls back and RETURN ends the batch before the
    ' original table is touched.
    Script &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"
    ' The copy runs only when the old table has rows. With an empty table, EXEC is skipped and the
    ' drop and rename still run.
    Script &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    ' The INSERT is passed to EXEC as a string, so it is compiled only when it runs. By then
    ' dbo.Tmp_<name> exists, and the batch does not fail to compile over columns that the current
    ' table layout lacks. Quotes inside this string must be doubled.
    Script &= vbTab & "        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, DescrizioneOrganizzazione,"
    Script &= "         HomeServer, CallServer, CallServerModifica, CallServerSospensione, HardwareServerModifica,"
    Script &= "         ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta, SospensioneAmministrativa,"
    Script &= "         DataSospensioneAmministrativa, NoteSospensioneAmministrativa, BloccoAmministrativo,"
    Script &= "         DataBloccoAmministrativo, NoteBloccoAmministrativo,"
    Script &= "         SIDModuloStampaChiamate, ModuloStampaChiamateBloccato,"
    Script &= "         SIDModuloStampaHardware, ModuloStampaHardwareBloccato,"
    Script &= "         AttivaLogHardware, AttivaLogChiamate,"
    Script &= "         InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML,"
    Script &= "         IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico,"
    Script &= "         StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
    Script &= "         SIDOperatoreModifica, DataModifica)"
    Script &= "         SELECT SIDOrganizzazione, DescrizioneOrganizzazione,"
    ' The copy is matched to the column list by position. The old CallServer value fills
    ' CallServer, CallServerModifica, CallServerSospensione and HardwareServerModifica. For
    ' example, a row with CallServer 'A' gets 'A' in all four columns.
    Script &= "         HomeServer, CallServer, CallServer, CallServer, CallServer,"
    Script &= "         ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta, SospensioneAmministrativa,"
    ' Converts the char(255) notes to varchar(MAX) so that they match the widened target columns.
    Script &= "         DataSospensioneAmministrativa, CONVERT(varchar(MAX), NoteSospensioneAmministrativa), BloccoAmministrativo,"
    Script &= "         DataBloccoAmministrativo, CONVERT(varchar(MAX), NoteBloccoAmministrativo),"
    Script &= "         SIDModuloStampaChiamate, ModuloStampaChiamateBloccato,"
    ' These literals fill the new NOT NULL columns, which have no source, in order. First come
    ' SIDModuloStampaHardware and ModuloStampaHardwareBloccato. Then AttivaLogHardware and
    ' AttivaLogChiamate, then the two InviaMail flags. The quoted values that follow fill the
    ' address, the two fallback texts and the two format strings. Each doubled quote becomes one
    ' quote inside the EXEC string.
    Script &= "         ''00000000-0000-0000-0000-000000000000'', 0,"
    Script &= "         0, 0,"
    Script &= "         0, 0,"
    Script &= "         '''', '''', '''',"
    Script &= "         '''', '''',"
    ' HOLDLOCK with TABLOCKX holds an exclusive lock on the old table until COMMIT. Nothing else
    ' can change its rows between the copy and the DROP.
    Script &= "         SIDOperatoreModifica, DataModifica FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    ' Checks the copy. If it failed, nothing is dropped and the transaction is undone.
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"
    ' The old table is dropped before the rename, which frees both its name and its PK_<name>
    ' constraint. The key is added last because it must be attached to dbo.<name> and would clash
    ' if the old key still existed.
    Script &= "       DROP TABLE dbo." & NomeOggetto
    ' The 'OBJECT' argument makes sp_rename rename the table itself. The new name is given without
    ' schema, so the table stays in dbo.
    Script &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= " COMMIT"

    Return Script

  End Function

  ''' <summary>
  ''' Layout for 3.0.1. It adds the AttivaLogIPv4 and AttivaLogIPv6 flags and widens
  ''' TestoFallBackOggettoInserimentoCarico from char(100) to varchar(MAX). Every other column keeps
  ''' its 3.0.0 type.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_1() As String

    Return " (" & _
           vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           vbTab & "[DescrizioneOrganizzazione] [char](100) NOT NULL," & _
           vbTab & "[HomeServer] [char](50) NOT NULL," & _
           vbTab & "[CallServer] [char](50) NOT NULL," & _
           " [CallServerModifica] [char](50) NOT NULL," & _
           " [CallServerSospensione] [char](50) NOT NULL," & _
           " [HardwareServerModifica] [char](50) NOT NULL," & _
           vbTab & "[ModificaAnnoRiferimentoAutomaticamente] [bit] NOT NULL," & _
           vbTab & "[AnnoRiferimentoCorrente] [smallint] NOT NULL," & _
           vbTab & "[UltimaChiamataAperta] [int] NOT NULL," & _
           vbTab & "[SospensioneAmministrativa] [bit] NOT NULL," & _
           vbTab & "[DataSospensioneAmministrativa] [datetime] NULL," & _
           vbTab & "[NoteSospensioneAmministrativa] [varchar](MAX) NOT NULL," & _
           vbTab & "[BloccoAmministrativo] [bit] NOT NULL," & _
           vbTab & "[DataBloccoAmministrativo] [datetime] NULL," & _
           vbTab & "[NoteBloccoAmministrativo] [varchar](MAX) NOT NULL," & _
           vbTab & "[SIDModuloStampaChiamate] [uniqueidentifier] NOT NULL," & _
           vbTab & "[ModuloStampaChiamateBloccato] [bit] NOT NULL," & _
           vbTab & "[SIDModuloStampaHardware] [uniqueidentifier] NOT NULL," & _
           vbTab & "[ModuloStampaHardwareBloccato] [bit] NOT NULL," & _
           vbTab & "[AttivaLogHardware] [bit] NOT NULL," & _
           vbTab & "[AttivaLogChiamate] [bit] NOT NULL," & _
           vbTab & "[InviaMailInserimentoCarico] [bit] NOT NULL," & _
           vbTab & "[InviaMailInserimentoCaricoComeHTML] [bit] NOT NULL," & _
           vbTab & "[IndirizzoMailInserimentoCarico] [char](100) NOT NULL," & _
           vbTab & "[TestoFallBackOggettoInserimentoCarico] [varchar](MAX) NOT NULL," & _
           vbTab & "[TestoFallBackMailInserimentoCarico] [varchar](MAX) NOT NULL," & _
           vbTab & "[StringaFallBackFormatoNumericoPerMail] [char](20) NOT NULL," & _
           vbTab & "[StringaFallBackFormatoDataPerMail] [char](30) NOT NULL," & _
           vbTab & "[AttivaLogIPv4] [bit] NOT NULL," & _
           vbTab & "[AttivaLogIPv6] [bit] NOT NULL," & _
           vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
           vbTab & "[DataModifica][datetime] NOT NULL" & _
           vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Same clustered key on SIDOrganizzazione, again named PK_&lt;name&gt;, so it can be added only
  ''' after the old table is dropped.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_1() As String
    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, " & _
           "ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' Uses the same create-or-rebuild pattern as 3.0.0. The copy now reads the 3.0.0 columns
  ''' CallServerModifica, CallServerSospensione and HardwareServerModifica by name, so the source
  ''' table must already have the 3.0.0 layout. Otherwise the EXEC fails and the transaction is
  ''' rolled back.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_0_1() As String
    ' Aggiunte o modifiche delle colonne durante 3.0.1:
    '  CallServerModifica, CallServerSospensione, HardwareServerModifica sono di lunghezza [50]
    ' Aggiunta colonne: AttivaLogIPv4, AttivaLogIPv6
    ScriptServicePack_3_0_1 = MyBase.ScriptServicePack_3_0_1

    Dim VersioneCorrente As New Version(3, 0, 1)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_0_1()
    Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_0_1()
    Dim Script As String

    Script = "  BEGIN TRANSACTION"

    ' Same case-insensitive test on sys.objects, so any object named Organizzazioni leads to the
    ' rebuild branch.
    Script &= "   IF NOT EXISTS(select name from sys.objects " & _
              "where upper(name) = '" & UCase(NomeOggetto) & "')"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
                   " - Creazione oggetto " & NomeOggetto & "'"
    Script &= "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= "   ELSE"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
              " - Aggiornamento oggetto " & NomeOggetto & "'"

    ' Building into Tmp_<name> leaves the original readable until the copy has succeeded.
    Script &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"
    Script &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    ' The INSERT lists 35 columns. The SELECT below supplies 33 from the old table and then 0, 0
    ' for the two IPv4/IPv6 flags, before the two audit columns.
    Script &= vbTab & "        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, DescrizioneOrganizzazione,"
    Script &= "         HomeServer, CallServer, CallServerModifica, CallServerSospensione, HardwareServerModifica,"
    Script &= "         ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta, SospensioneAmministrativa,"
    Script &= "         DataSospensioneAmministrativa, NoteSospensioneAmministrativa, BloccoAmministrativo,"
    Script &= "         DataBloccoAmministrativo, NoteBloccoAmministrativo,"
    Script &= "         SIDModuloStampaChiamate, ModuloStampaChiamateBloccato,"
    Script &= "         SIDModuloStampaHardware, ModuloStampaHardwareBloccato,"
    Script &= "         AttivaLogHardware, AttivaLogChiamate,"
    Script &= "         InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML,"
    Script &= "         IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico,"
    Script &= "         StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
    Script &= "         AttivaLogIPv4, AttivaLogIPv6, SIDOperatoreModifica, DataModifica)"
    Script &= "         SELECT SIDOrganizzazione, DescrizioneOrganizzazione,"
    Script &= "         HomeServer, CallServer, CallServerModifica, CallServerSospensione, HardwareServerModifica,"
    Script &= "         ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta, SospensioneAmministrativa,"
    ' The notes are already varchar(MAX) in the 3.0.0 layout, so this CONVERT leaves their values
    ' unchanged.
    Script &= "         DataSospensioneAmministrativa, CONVERT(varchar(MAX), NoteSospensioneAmministrativa), BloccoAmministrativo,"
    Script &= "         DataBloccoAmministrativo, CONVERT(varchar(MAX), NoteBloccoAmministrativo),"
    Script &= "         SIDModuloStampaChiamate, ModuloStampaChiamateBloccato,"
    Script &= "         SIDModuloStampaHardware, ModuloStampaHardwareBloccato,"
    Script &= "         AttivaLogHardware, AttivaLogChiamate,"
    Script &= "         InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML,"
    Script &= "         IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico,"
    Script &= "         StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
    Script &= "         0, 0,"
    Script &= "         SIDOperatoreModifica, DataModifica"
    ' The same exclusive lock as in 3.0.0 keeps the old rows unchanged until the table is dropped
    ' within this transaction.
    Script &= "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"
    ' Drop, rename, then add the key, in that order, for the same reasons as in 3.0.0: the
    ' constraint name and the table name must both be free first.
    Script &= "       DROP TABLE dbo." & NomeOggetto
    Script &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= " COMMIT"

    Return Script

  End Function


  ''' <summary>
  ''' Layout for 3.0.2. It matches 3.0.1 except that IndirizzoMailInserimentoCarico is widened from
  ''' char(100) to varchar(MAX). Existing char(100) values fit in the wider type, so the copy below
  ''' needs no CONVERT for it.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String

    Return " (" & _
           vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           vbTab & "[DescrizioneOrganizzazione] [char](100) NOT NULL," & _
           vbTab & "[HomeServer] [char](50) NOT NULL," & _
           vbTab & "[CallServer] [char](50) NOT NULL," & _
           " [CallServerModifica] [char](50) NOT NULL," & _
           " [CallServerSospensione] [char](50) NOT NULL," & _
           " [HardwareServerModifica] [char](50) NOT NULL," & _
           vbTab & "[ModificaAnnoRiferimentoAutomaticamente] [bit] NOT NULL," & _
           vbTab & "[AnnoRiferimentoCorrente] [smallint] NOT NULL," & _
           vbTab & "[UltimaChiamataAperta] [int] NOT NULL," & _
           vbTab & "[SospensioneAmministrativa] [bit] NOT NULL," & _
           vbTab & "[DataSospensioneAmministrativa] [datetime] NULL," & _
           vbTab & "[NoteSospensioneAmministrativa] [varchar](MAX) NOT NULL," & _
           vbTab & "[BloccoAmministrativo] [bit] NOT NULL," & _
           vbTab & "[DataBloccoAmministrativo] [datetime] NULL," & _
           vbTab & "[NoteBloccoAmministrativo] [varchar](MAX) NOT NULL," & _
           vbTab & "[SIDModuloStampaChiamate] [uniqueidentifier] NOT NULL," & _
           vbTab & "[ModuloStampaChiamateBloccato] [bit] NOT NULL," & _
           vbTab & "[SIDModuloStampaHardware] [uniqueidentifier] NOT NULL," & _
           vbTab & "[ModuloStampaHardwareBloccato] [bit] NOT NULL," & _
           vbTab & "[AttivaLogHardware] [bit] NOT NULL," & _
           vbTab & "[AttivaLogChiamate] [bit] NOT NULL," & _
           vbTab & "[InviaMailInserimentoCarico] [bit] NOT NULL," & _
           vbTab & "[InviaMailInserimentoCaricoComeHTML] [bit] NOT NULL," & _
           vbTab & "[IndirizzoMailInserimentoCarico] [varchar](MAX) NOT NULL," & _
           vbTab & "[TestoFallBackOggettoInserimentoCarico] [varchar](MAX) NOT NULL," & _
           vbTab & "[TestoFallBackMailInserimentoCarico] [varchar](MAX) NOT NULL," & _
           vbTab & "[StringaFallBackFormatoNumericoPerMail] [char](20) NOT NULL," & _
           vbTab & "[StringaFallBackFormatoDataPerMail] [char](30) NOT NULL," & _
           vbTab & "[AttivaLogIPv4] [bit] NOT NULL," & _
           vbTab & "[AttivaLogIPv6] [bit] NOT NULL," & _
           vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
           vbTab & "[DataModifica][datetime] NOT NULL" & _
           vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Same key definition as the earlier versions. Only the version-specific function name differs.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, " & _
           "ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' Uses the same create-or-rebuild shape as 3.0.1, with the 3.0.2 columns and constraint. The
  ''' SELECT reads the 3.0.1 layout, so this pack expects the 3.0.1 pack to have run on an existing
  ''' table.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_0_2() As String
    ' Aggiunte o modifiche delle colonne durante 3.0.2:
    '   aumento del campo IndirizzoMailInserimentoCarico da CHAR(100) a VARCHAR(MAX)
    '   per poter ospitare piu' indirizzi mail.
    ScriptServicePack_3_0_2 = MyBase.ScriptServicePack_3_0_2

    Dim VersioneCorrente As New Version(3, 0, 2)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_0_2()
    Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_0_2()
    Dim Script As String

    Script = "  BEGIN TRANSACTION"

    Script &= "   IF NOT EXISTS(select name from sys.objects " & _
              "where upper(name) = '" & UCase(NomeOggetto) & "')"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
                   " - Creazione oggetto " & NomeOggetto & "'"
    Script &= "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= "   ELSE"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
              " - Aggiornamento oggetto " & NomeOggetto & "'"

    ' If Tmp_<name> cannot be created, the @@ERROR check rolls back and RETURN stops the batch
    ' before any data moves.
    Script &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"
    Script &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    Script &= vbTab & "        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, DescrizioneOrganizzazione,"
    Script &= "         HomeServer, CallServer, CallServerModifica, CallServerSospensione, HardwareServerModifica,"
    Script &= "         ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta, SospensioneAmministrativa,"
    Script &= "         DataSospensioneAmministrativa, NoteSospensioneAmministrativa, BloccoAmministrativo,"
    Script &= "         DataBloccoAmministrativo, NoteBloccoAmministrativo,"
    Script &= "         SIDModuloStampaChiamate, ModuloStampaChiamateBloccato,"
    Script &= "         SIDModuloStampaHardware, ModuloStampaHardwareBloccato,"
    Script &= "         AttivaLogHardware, AttivaLogChiamate,"
    Script &= "         InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML,"
    Script &= "         IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico,"
    Script &= "         StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
    Script &= "         AttivaLogIPv4, AttivaLogIPv6, SIDOperatoreModifica, DataModifica)"
    ' The columns are paired with the INSERT list by position, not by name. Changing the order in
    ' one list without the other would put values into the wrong columns, or fail on a type
    ' mismatch.
    Script &= "         SELECT SIDOrganizzazione, DescrizioneOrganizzazione,"
    Script &= "         HomeServer, CallServer, CallServerModifica, CallServerSospensione, HardwareServerModifica,"
    Script &= "         ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente, UltimaChiamataAperta, SospensioneAmministrativa,"
    Script &= "         DataSospensioneAmministrativa, CONVERT(varchar(MAX), NoteSospensioneAmministrativa), BloccoAmministrativo,"
    Script &= "         DataBloccoAmministrativo, CONVERT(varchar(MAX), NoteBloccoAmministrativo),"
    Script &= "         SIDModuloStampaChiamate, ModuloStampaChiamateBloccato,"
    Script &= "         SIDModuloStampaHardware, ModuloStampaHardwareBloccato,"
    Script &= "         AttivaLogHardware, AttivaLogChiamate,"
    Script &= "         InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML,"
    Script &= "         IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico, TestoFallBackMailInserimentoCarico,"
    Script &= "         StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
    Script &= "         0, 0,"
    Script &= "         SIDOperatoreModifica, DataModifica"
    Script &= "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"
    ' Once the old table is dropped, the renamed copy takes its place and receives the key below,
    ' all before COMMIT.
    Script &= "       DROP TABLE dbo." & NomeOggetto
    Script &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= " COMMIT"

    Return Script

  End Function


  ''' <summary>
  ''' Layout for 3.5.0. CallServer and its variants are replaced by TicketServer columns, plus a new
  ''' TicketServerLavorazione. It adds the ChiamateSenzaFornitoreEContratto settings,
  ''' AttivaLogPostazioni and the creation audit pair. Many 3.0.x columns, such as the reference
  ''' year, print modules, mail and IPv4/IPv6 settings, have no column here.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" & _
           vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           vbTab & "[DescrizioneOrganizzazione] [char](100) NOT NULL," & _
           vbTab & "[HomeServer] [char](50) NOT NULL," & _
           vbTab & "[TicketServer] [char](50) NOT NULL," & _
           " [TicketServerModifica] [char](50) NOT NULL," & _
           " [TicketServerSospensione] [char](50) NOT NULL," & _
           " [TicketServerLavorazione] [char](50) NOT NULL," & _
           " [HardwareServerModifica] [char](50) NOT NULL," & _
           vbTab & "[SospensioneAmministrativa] [bit] NOT NULL," & _
           vbTab & "[DataSospensioneAmministrativa] [datetime] NULL," & _
           vbTab & "[NoteSospensioneAmministrativa] [varchar](MAX) NOT NULL," & _
           vbTab & "[BloccoAmministrativo] [bit] NOT NULL," & _
           vbTab & "[DataBloccoAmministrativo] [datetime] NULL," & _
           vbTab & "[NoteBloccoAmministrativo] [varchar](MAX) NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate] [bit] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti] [bit] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate] [bit] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente] [smallint] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate] [bit] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente] [smallint] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla] [bit] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati] [bit] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax] [smallint] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate] [bit] NOT NULL," & _
           vbTab & "[ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente] [smallint] NOT NULL," & _
           vbTab & "[AttivaLogHardware] [bit] NOT NULL," & _
           vbTab & "[AttivaLogPostazioni] [bit] NOT NULL," & _
           vbTab & "[AttivaLogChiamate] [bit] NOT NULL," & _
           vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
           vbTab & "[DataModifica] [datetime] NOT NULL," & _
           vbTab & "[SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
           vbTab & "[DataCreazione] [datetime] NOT NULL" & _
           vbTab & ") ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Same clustered key on SIDOrganizzazione. The rebuild below adds it only after the rename.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, " & _
           "ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
  End Function

  ''' <summary>
  ''' Creates the table fresh when it is missing. Otherwise it rebuilds it from the 3.0.x layout:
  ''' old server columns are mapped onto the TicketServer columns, the new settings are set to zero,
  ''' and the audit columns are seeded from the modification columns. Columns missing from the new
  ''' layout are not copied, so their data is gone once the old table is dropped.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' Aggiunte o modifiche delle colonne durante 3.5.0:
    ScriptServicePack_3_5_0 = MyBase.ScriptServicePack_3_5_0

    Dim VersioneCorrente As New Version(3, 5, 0)
    Dim ScriptColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptConstraint As String = ScriptAggiuntaConstraint_3_5_0()
    Dim Script As String

    Script = "  BEGIN TRANSACTION"

    Script &= "   IF NOT EXISTS(select name from sys.objects " & _
              "where upper(name) = '" & UCase(NomeOggetto) & "')"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
                   " - Creazione oggetto " & NomeOggetto & "'"
    Script &= "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= "   ELSE"
    Script &= "     BEGIN"
    Script &= "       PRINT 'Version " & VersioneCorrente.ToString & _
              " - Aggiornamento oggetto " & NomeOggetto & "'"

    ' The temporary table gets the full 3.5.0 layout before any row is read from the old table.
    Script &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptColonne
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"
    ' Skips the copy for an empty table; the drop, rename and key steps still follow.
    Script &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"

    ' The INSERT lists 32 columns. The SELECT supplies 14 from the old table, then eleven zeros
    ' for the ChiamateSenzaFornitoreEContratto settings, then three log flags and four audit
    ' values. So 14 + 11 + 3 + 4 = 32.
    Script &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, DescrizioneOrganizzazione, HomeServer, TicketServer,"
    Script &= "           TicketServerModifica, TicketServerSospensione, TicketServerLavorazione, HardwareServerModifica,"
    Script &= "           SospensioneAmministrativa, DataSospensioneAmministrativa, NoteSospensioneAmministrativa,"
    Script &= "           BloccoAmministrativo, DataBloccoAmministrativo, NoteBloccoAmministrativo,"
    Script &= "           ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate, ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti,"
    Script &= "           ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente,"
    Script &= "           ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente,"
    Script &= "           ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla, ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati,"
    Script &= "           ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax, ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate, "
    Script &= "           ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente,"
    Script &= "           AttivaLogHardware, AttivaLogPostazioni, AttivaLogChiamate,"
    Script &= "           SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
    ' By position, CallServer fills TicketServer, CallServerModifica fills TicketServerModifica,
    ' and CallServerSospensione fills both TicketServerSospensione and TicketServerLavorazione.
    Script &= "           SELECT SIDOrganizzazione, DescrizioneOrganizzazione, HomeServer, CallServer,"
    Script &= "           CallServerModifica, CallServerSospensione, CallServerSospensione, HardwareServerModifica,"
    Script &= "           SospensioneAmministrativa, DataSospensioneAmministrativa, NoteSospensioneAmministrativa,"
    Script &= "           BloccoAmministrativo, DataBloccoAmministrativo, NoteBloccoAmministrativo,"
    ' These eleven zeros fill, in order, the ten settings from ConsentiSospensioneChiamate through
    ' ConsentiValutazioneChiamate. The zero alone on the following line fills
    ' MinutiPerValutazioneChiamataUtente. Both the bit and the smallint columns accept 0.
    Script &= "           0, 0,"
    Script &= "           0, 0,"
    Script &= "           0, 0,"
    Script &= "           0, 0,"
    Script &= "           0, 0,"
    Script &= "           0,"
    ' AttivaLogHardware is read twice, so the new AttivaLogPostazioni starts with the same value
    ' as the hardware flag.
    Script &= "           AttivaLogHardware, AttivaLogHardware, AttivaLogChiamate,"
    ' The old table has no creation audit columns. SIDOperatoreCreazione and DataCreazione are
    ' therefore seeded from SIDOperatoreModifica and DataModifica of the same row.
    Script &= "           SIDOperatoreModifica, DataModifica, SIDOperatoreModifica, DataModifica"
    Script &= "           FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    Script &= "       IF @@ERROR <> 0 BEGIN ROLLBACK; RETURN; END"

    ' Dropping the old table discards every column that the 3.5.0 layout lacks, for example
    ' AnnoRiferimentoCorrente, UltimaChiamataAperta and the mail settings. The rebuild cannot be
    ' undone after COMMIT.
    Script &= "       DROP TABLE dbo." & NomeOggetto
    ' The renamed copy takes the original name, so ScriptGrant and the key below both refer to it
    ' as dbo.<name>.
    Script &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    Script &= "       " & ScriptConstraint
    Script &= "     END"
    Script &= " COMMIT"

    Return Script

  End Function


End Class
