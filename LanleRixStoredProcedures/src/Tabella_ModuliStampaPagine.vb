''' <summary>
''' Generates versioned T-SQL for the ModuliStampaPagine table, whose rows are identified by
''' SIDPagina within a SIDModuloStampa. The 2.5.9 and 3.0.0 steps each create the table with a
''' (SIDModuloStampa, SIDPagina) key only where no object of that name exists, and otherwise print a
''' no-change message. The 3.5.0 step adds SIDOrganizzazione in front of that key. It either creates
''' the table directly or copies the existing rows into a temporary table, drops the original,
''' renames the copy and adds the key, all within one XACT_ABORT transaction. ScriptGrant is
''' produced separately from the same object name.
''' </summary>
Public Class Tabella_ModuliStampaPagine
       Inherits ElementoDatabaseGenerico

       Public Sub New(ByVal VersioneSchema As Version)
           MyBase.New(VersioneSchema)

           MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
           MyBase.NomeOggetto_inherited = "ModuliStampaPagine"
           MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)

       End Sub


       Public Overrides ReadOnly Property ScriptGrant() As String
           Get
               Dim Script As String

               ' The two statements are separated by vbCr; the select grant lists the supervisor,
               ' operator and call-centre principals in one statement.
               Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               Script += "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

               Return Script
           End Get
       End Property


       ''' <summary>
       ''' At 2.5.9 DescrizionePagina uses a case-insensitive collation and is stored space-padded
       ''' to 100 characters; the list starts with a space so it can follow CREATE TABLE
       ''' dbo.&lt;name&gt;.
       ''' </summary>
       Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
           Dim Script As String


           Script = " ("
           Script += "	[SIDModuloStampa] [uniqueidentifier] NOT NULL,"
           Script += "	[SIDPagina] [uniqueidentifier] NOT NULL,"
           Script += "	[DescrizionePagina] [char](100) COLLATE Latin1_General_CI_AS NOT NULL,"
           Script += "	[UltimoOrdineZ] [int] NOT NULL,"
           Script += "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
           Script += "	[DataModifica] [datetime] NOT NULL,"
           Script += " ) ON [PRIMARY]"

           Return Script
       End Function


       ''' <summary>
       ''' The same SIDPagina may appear under different SIDModuloStampa values, but only once under
       ''' each.
       ''' </summary>
       Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
           Dim Script As String


           Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
           Script += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
           Script += "  ("
           Script += "	  [SIDModuloStampa] ASC,"
           Script += "	  [SIDPagina] ASC"
           Script += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


           Return Script
       End Function


       Public Overrides Function ScriptServicePack_2_5_9() As String
           MyBase.ScriptServicePack_2_5_9()

           Dim VersioneCorrente As New Version(2, 5, 9)
           Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_2_5_9()
           Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()

           Dim Script As String
           Script = "  BEGIN TRANSACTION"
           ' Because the ELSE branch only prints, running this step again against an existing
           ' table changes nothing.
           Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
           Script += "     BEGIN"
           Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
           Script += "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
           Script += "     END"
           Script += "   ELSE"
           Script += "     BEGIN"
           Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
           Script += "     END"
           Script += " COMMIT"

           Return Script
       End Function


       ''' <summary>
       ''' The explicit collation is dropped here, but only databases that lack the table get this
       ''' form; an existing table keeps the 2.5.9 definition.
       ''' </summary>
       Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
           Dim Script As String


           Script = " ("
           Script += "	[SIDModuloStampa] [uniqueidentifier] NOT NULL,"
           Script += "	[SIDPagina] [uniqueidentifier] NOT NULL,"
           Script += "	[DescrizionePagina] [char](100) NOT NULL,"
           Script += "	[UltimoOrdineZ] [int] NOT NULL,"
           Script += "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
           Script += "	[DataModifica] [datetime] NOT NULL"
           Script += "	) ON [PRIMARY]"


           Return Script
       End Function


       ''' <summary>
       ''' The key is the same as at 2.5.9, so this step never changes the key of an existing table.
       ''' </summary>
       Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
           Dim Script As String


           Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
           Script += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
           Script += "  ("
           Script += "  [SIDModuloStampa] ASC,"
           Script += "  [SIDPagina] ASC"
           Script += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


           Return Script
       End Function


       Public Overrides Function ScriptServicePack_3_0_0() As String
           MyBase.ScriptServicePack_3_0_0()

           Dim VersioneCorrente As New Version(3, 0, 0)
           Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
           Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()

           Dim Script As String
           Script = "  BEGIN TRANSACTION"
           Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
           Script += "     BEGIN"
           Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
           Script += "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
           Script += "     END"
           Script += "   ELSE"
           Script += "     BEGIN"
           Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
           Script += "     END"
           Script += " COMMIT"

           Return Script
       End Function


       ''' <summary>
       ''' Seven columns with SIDOrganizzazione first; the upgrade copy lists all seven target
       ''' columns by name and fills the first one from a constant.
       ''' </summary>
       Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
           Dim Script As String


           Script = " ("
           Script += "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
           Script += "	[SIDModuloStampa] [uniqueidentifier] NOT NULL,"
           Script += "	[SIDPagina] [uniqueidentifier] NOT NULL,"
           Script += "	[DescrizionePagina] [char](100) NOT NULL,"
           Script += "	[UltimoOrdineZ] [int] NOT NULL,"
           Script += "	[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
           Script += "	[DataModifica] [datetime] NOT NULL"
           Script += "	) ON [PRIMARY]"


           Return Script
       End Function


       ''' <summary>
       ''' With SIDOrganizzazione leading the three-column key, rows are clustered by organisation
       ''' first, then by SIDModuloStampa and SIDPagina.
       ''' </summary>
       Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
           Dim Script As String


           Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
           Script += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
           Script += "  ("
           Script += "  [SIDOrganizzazione] ASC,"
           Script += "  [SIDModuloStampa] ASC,"
           Script += "  [SIDPagina] ASC"
           Script += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


           Return Script
       End Function


       Public Overrides Function ScriptServicePack_3_5_0() As String
           MyBase.ScriptServicePack_3_5_0()

           Dim VersioneCorrente As New Version(3, 5, 0)
           Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
           Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

           Dim Script As String
           ' With XACT_ABORT ON, any run-time error in the statements below rolls back everything
           ' done since BEGIN TRANSACTION, including a completed copy or drop.
           Script = "  SET XACT_ABORT ON"
           Script += "  BEGIN TRANSACTION"
           ' UCase gives the same upper-cased, schema-blind match on sys.objects as ToUpper in the
           ' older steps.
           Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(MyBase.NomeOggetto) & "')"
           Script += "     BEGIN"
           Script += "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
           ' A fresh database needs no data path: the table and then its key are created directly.
           Script += "       CREATE TABLE dbo." & MyBase.NomeOggetto & ScriptCreazioneColonne
           Script += "       " & ScriptAggiuntaConstraint
           Script += "     END"
           Script += "   ELSE"
           Script += "     BEGIN"
           Script += "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
           ' If a dbo.Tmp_<name> table is left over from an earlier run, this CREATE fails and the
           ' whole transaction rolls back under XACT_ABORT.
           Script += "       CREATE TABLE dbo.Tmp_" & MyBase.NomeOggetto & ScriptCreazioneColonne
           ' An empty old table skips the copy and goes straight to drop and rename.
           Script += "       IF EXISTS(SELECT * FROM dbo." & MyBase.NomeOggetto & ")"
           ' Running the INSERT through EXEC defers its compilation until this branch executes,
           ' when Tmp_<name> already exists; quotes inside the string are doubled.
           Script += "	        EXEC('INSERT INTO dbo.Tmp_" & MyBase.NomeOggetto & " (SIDOrganizzazione, SIDModuloStampa, SIDPagina, DescrizionePagina,"
           Script += "         UltimoOrdineZ, SIDOperatoreModifica, DataModifica)"
           ' Each old row gets one fixed SIDOrganizzazione value, so old keys (M1, P1) and (M1,
           ' P2) become (c, M1, P1) and (c, M1, P2) and stay distinct under the new key.
           Script += "         SELECT ''00000000-0000-0000-0000-000000000000'', SIDModuloStampa, SIDPagina, DescrizionePagina,"
           Script += "         UltimoOrdineZ, SIDOperatoreModifica, DataModifica"
           ' The exclusive table lock lasts until COMMIT, so rows cannot be added or changed in
           ' the old table after they have been copied.
           Script += "         FROM dbo." & MyBase.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
           ' Dropping the table removes its PK_<name> constraint as well; otherwise the same
           ' constraint name could not be created again below.
           Script += "       DROP TABLE dbo." & MyBase.NomeOggetto
           ' After the rename the migrated table carries the original name that NomeOggetto and
           ' the grants refer to.
           Script += "       EXECUTE sp_rename N'dbo.Tmp_" & MyBase.NomeOggetto & "', N'" & MyBase.NomeOggetto & "', 'OBJECT' "
           ' The key is added only once the renamed table exists under its final name, inside the
           ' same transaction as the copy.
           Script += "       " & ScriptAggiuntaConstraint
           Script += "     END"
           Script += " COMMIT"

           Return Script
       End Function
   End Class
