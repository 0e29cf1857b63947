' Generates the T-SQL that creates and upgrades the HardwareLogModificheValori table, with one
' group of methods per schema version. For each version, a columns script and a primary key script
' are built, and the matching ScriptServicePack method joins them. That method wraps them in a
' transaction that creates the table when sys.objects has no object of that name and otherwise
' migrates the existing table. The 3.0.2 upgrade walks existing rows with a cursor to replace a
' marker GUID with contract identifiers. The 3.5.0 upgrade rebuilds the table through a Tmp_ copy
' to change a column type and rename the date columns.
Option Explicit On

''' <summary>
''' CUSTOM. Tabella HardwareLogModificheValori
''' </summary>
Public Class Tabella_HardwareLogModificheValori
 Inherits ElementoDatabaseGenerico

 Public Sub New(ByVal VersioneSchema As Version)
   MyBase.New(VersioneSchema)
   '-----
   TipoOggetto_inherited = TipoOggetto.TABELLA
   NomeOggetto_inherited = "HardwareLogModificheValori"
   ' Version 2.5.0 marks when the table first appears; the scripts below cover versions 3.0.0,
   ' 3.0.2 and 3.5.0, and all of them read the table name through NomeOggetto.
   VersioneDiCreazione_inherited = New Version(2, 5, 0)
 End Sub

 ''' <summary>
 ''' Returns two GRANT statements separated by a carriage return: view definition for UtentiPublic,
 ''' and select only for the three LanleRix roles.
 ''' </summary>
 Public Overrides ReadOnly Property ScriptGrant() As String
   Get
     Dim Result As String
     Result = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
     Result = Result & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
     Return Result
   End Get
 End Property

 ''' <summary>
 ''' The text starts with " (" and ends with "ON [PRIMARY]", so it is appended directly after
 ''' "CREATE TABLE dbo.&lt;name&gt;"; the date columns here are named ValoreDataVecchia and
 ''' ValoreDataNuova, which version 3.5.0 renames.
 ''' </summary>
 Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
	Return " (" & _
					" [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
					" [SIDHardware] [uniqueidentifier] NOT NULL," & _
					" [ProgressivoModifica] [int] NOT NULL," & _
					" [CodiceCampoModificato] [tinyint] NOT NULL," & _
					" [ValoreDataVecchia] [datetime] NULL," & _
					" [ValoreDataNuova] [datetime] NULL," & _
					" [ValoreStringaVecchio] [varchar](max) NULL," & _
					" [ValoreStringaNuovo] [varchar](max) NULL" & _
				"	) ON [PRIMARY]"
 End Function

 ''' <summary>
 ''' The clustered key on organization, hardware, progressive number and field code allows at most
 ''' one row per field code within one change; IGNORE_DUP_KEY = OFF makes a duplicate insert fail
 ''' rather than be skipped.
 ''' </summary>
 Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
	Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
					"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
					"  (" & _
					"  [SIDOrganizzazione] ASC," & _
					"  [SIDHardware] ASC," & _
					"  [ProgressivoModifica] ASC," & _
					"  [CodiceCampoModificato] ASC" & _
					"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
 End Function

 ''' <summary>
 ''' Version 3.0.0 only makes sure the table exists; when sys.objects already has the name, it just
 ''' prints that nothing changed.
 ''' </summary>
 Public Overrides Function ScriptServicePack_3_0_0() As String
   MyBase.ScriptServicePack_3_0_0()
   Dim VersioneCorrente As New Version(3, 0, 0)

   Dim sColonne As String = ScriptCreazioneColonne_3_0_0()

   Dim sConstraint As String = ScriptAggiuntaConstraint_3_0_0()

   '-----
   Dim Result As String = "  BEGIN TRANSACTION"
   ' Applying upper() to both sides makes the name check independent of the database collation.
   Result &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
   Result &= "     BEGIN"
   Result &= "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
   ' The constraint text begins with " ALTER TABLE", so it runs as a second statement right after
   ' CREATE TABLE inside the same BEGIN block.
   Result &= "       CREATE TABLE dbo." & NomeOggetto & sColonne & sConstraint
   Result &= "     END"
   Result &= "   ELSE"
   Result &= "     BEGIN"
   Result &= "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
   Result &= "     END"
   Result &= " COMMIT"
   Return Result
 End Function

''' <summary>
''' Campi:
'''   SIDOrganizzazione
'''   SIDHardware
'''   ProgressivoModifica
'''   CodiceCampoModificato
'''   ValoreDataVecchia (CAST)
'''   ValoreDataNuova (CAST)
'''   ValoreStringaVecchio
'''   ValoreStringaNuovo
''' </summary>
Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
	' This is the same definition as 3.0.0, because the 3.0.2 step changes data and not structure.
	Return " (" & _
					" [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
					" [SIDHardware] [uniqueidentifier] NOT NULL," & _
					" [ProgressivoModifica] [int] NOT NULL," & _
					" [CodiceCampoModificato] [tinyint] NOT NULL," & _
					" [ValoreDataVecchia] [datetime] NULL," & _
					" [ValoreDataNuova] [datetime] NULL," & _
					" [ValoreStringaVecchio] [varchar](max) NULL," & _
					" [ValoreStringaNuovo] [varchar](max) NULL" & _
				"	) ON [PRIMARY]"
End Function

''' <summary>
''' Campi:
'''   SIDOrganizzazione
'''   SIDHardware
'''   ProgressivoModifica
'''   CodiceCampoModificato
''' </summary>
Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
	Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
					"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
					"  (" & _
					"  [SIDOrganizzazione] ASC," & _
					"  [SIDHardware] ASC," & _
					"  [ProgressivoModifica] ASC," & _
					"  [CodiceCampoModificato] ASC" & _
					"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
End Function

 ''' <summary>
 ''' On an existing table, this rewrites rows with code 8 or 9 whose old or new string value equals
 ''' the GUID '00000000-0000-0000-0000-000000000001'. The GUID is replaced with a contract
 ''' identifier taken either from a code 11 row of the same change or from the Hardware table.
 ''' </summary>
 Public Overrides Function ScriptServicePack_3_0_2() As String
   MyBase.ScriptServicePack_3_0_2()
   Dim VersioneCorrente As New Version(3, 0, 2)

	Dim sColonne As String = Me.ScriptCreazioneColonne_3_0_2()
	Dim sConstraint As String = Me.ScriptAggiuntaConstraint_3_0_2()

   '-----
   Dim Result As String = "  BEGIN TRANSACTION"
   Result &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
   Result &= "     BEGIN"
   Result &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
   Result &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
   Result &= "       " & sConstraint
   Result &= "     END"
   Result &= "   ELSE"
   Result &= "     BEGIN"
   Result &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
   Result &= "       DECLARE @ProgressivoModificaCorrente int"
   Result &= "       DECLARE @SIDOrganizzazioneTrovato uniqueidentifier"
   Result &= "       DECLARE @SIDOrganizzazioneCorrente uniqueidentifier"
   Result &= "       DECLARE @SIDHardwareCorrente uniqueidentifier"
   Result &= "       DECLARE @NuovoSIDOrganizzazione uniqueidentifier"
   Result &= "       DECLARE @NuovoSIDHardware uniqueidentifier"
   Result &= "       DECLARE @SIDContrattoCorrente uniqueidentifier"
   Result &= "       DECLARE Cursore" & NomeOggetto & " CURSOR"
   ' Every row is fetched, so a change with several field codes is processed once per row;
   ' repeating it is harmless because only values still equal to the marker are updated.
   Result &= "         FOR SELECT SIDOrganizzazione, SIDHardware, ProgressivoModifica"
   ' Rows are visited per hardware item from the newest change to the oldest, so the contract in
   ' Hardware applies to the latest changes, and each code 11 row hands its old value to the older
   ' changes that follow. Example: Hardware holds C2 and change 5 has code 11 going from C1 to C2.
   ' Changes 7 and 6 get C2, change 5 gets new C2 and old C1, and changes 4 to 1 get C1.
   Result &= "         FROM " & NomeOggetto & " ORDER BY SIDOrganizzazione, SIDHardware, ProgressivoModifica DESC"
   Result &= "       OPEN Cursore" & NomeOggetto
   ' The first fetch and the Hardware lookup prime the variables for the first hardware item; on
   ' an empty table @@FETCH_STATUS is not 0 and the loop body never runs.
   Result &= "       FETCH NEXT FROM Cursore" & NomeOggetto & " INTO @SIDOrganizzazioneCorrente, @SIDHardwareCorrente, @ProgressivoModificaCorrente"
   Result &= "       SELECT @SIDContrattoCorrente = SIDContratto"
   Result &= "         FROM Hardware"
   Result &= "         WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
   Result &= "         AND SIDHardware = @SIDHardwareCorrente"
   Result &= "       WHILE @@FETCH_STATUS = 0"
   Result &= "         BEGIN"
   ' The variable is reset before each lookup because a SELECT that assigns from no rows leaves
   ' the variable unchanged. Without the reset, a match from an earlier iteration would carry over
   ' and send this row into the code 11 branch.
   Result &= "           SET @SIDOrganizzazioneTrovato = '00000000-0000-0000-0000-000000000000'"
   Result &= "           SELECT @SIDOrganizzazioneTrovato = SIDOrganizzazione"
   Result &= "             FROM HardwareLogModificheValori"
   Result &= "             WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
   Result &= "             AND SIDHardware = @SIDHardwareCorrente"
   Result &= "             AND ProgressivoModifica = @ProgressivoModificaCorrente"
   Result &= "             AND CodiceCampoModificato = 11"
   Result &= "           IF @SIDOrganizzazioneTrovato = @SIDOrganizzazioneCorrente " ' Lo sto dicendo in modo assoluto, forse sarebbe meglio verificare che il contratto sia effettivamente cambiato
   Result &= "             BEGIN"
   ' The new contract fills the marker in ValoreStringaNuovo first, and then the variable switches
   ' to the old contract for ValoreStringaVecchio. This order leaves the old contract in the
   ' variable for the older changes fetched next.
   Result &= "               SELECT @SIDContrattoCorrente = ValoreStringaNuovo"
   Result &= "                 FROM HardwareLogModificheValori"
   Result &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente AND SIDHardware = @SIDHardwareCorrente"
   Result &= "                 AND ProgressivoModifica = @ProgressivoModificaCorrente AND CodiceCampoModificato = 11"
   Result &= "               UPDATE HardwareLogModificheValori"
   Result &= "                 SET ValoreStringaNuovo = @SIDContrattoCorrente"
   Result &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
   Result &= "                 AND SIDHardware = @SIDHardwareCorrente"
   Result &= "                 AND ProgressivoModifica = @ProgressivoModificaCorrente"
   Result &= "                 AND ValoreStringaNuovo = '00000000-0000-0000-0000-000000000001'"
   Result &= "                 AND (CodiceCampoModificato = 9 OR CodiceCampoModificato = 8)"
   Result &= "               SELECT @SIDContrattoCorrente = ValoreStringaVecchio"
   Result &= "                 FROM HardwareLogModificheValori"
   Result &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente AND SIDHardware = @SIDHardwareCorrente "
   Result &= "                 AND ProgressivoModifica = @ProgressivoModificaCorrente AND CodiceCampoModificato = 11"
   Result &= "               UPDATE HardwareLogModificheValori"
   Result &= "                 SET ValoreStringaVecchio = @SIDContrattoCorrente"
   Result &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
   Result &= "                 AND SIDHardware = @SIDHardwareCorrente"
   Result &= "                 AND ProgressivoModifica = @ProgressivoModificaCorrente"
   Result &= "                 AND ValoreStringaVecchio = '00000000-0000-0000-0000-000000000001'"
   Result &= "                 AND (CodiceCampoModificato = 9 OR CodiceCampoModificato = 8)"
   Result &= "             END"
   Result &= "           ELSE"
   Result &= "             BEGIN"
   ' Without a code 11 row, the change takes the contract currently carried in the variable for
   ' both its old and new values.
   Result &= "               UPDATE HardwareLogModificheValori"
   Result &= "                 SET ValoreStringaNuovo = @SIDContrattoCorrente"
   Result &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
   Result &= "                 AND SIDHardware = @SIDHardwareCorrente"
   Result &= "                 AND ProgressivoModifica = @ProgressivoModificaCorrente"
   Result &= "                 AND ValoreStringaNuovo = '00000000-0000-0000-0000-000000000001'"
   Result &= "                 AND (CodiceCampoModificato = 9 or CodiceCampoModificato = 8)"
   Result &= "               UPDATE HardwareLogModificheValori"
   Result &= "                 SET ValoreStringaVecchio = @SIDContrattoCorrente"
   Result &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente"
   Result &= "                 AND SIDHardware = @SIDHardwareCorrente"
   Result &= "                 AND ProgressivoModifica = @ProgressivoModificaCorrente"
   Result &= "                 AND ValoreStringaVecchio = '00000000-0000-0000-0000-000000000001'"
   Result &= "                 AND (CodiceCampoModificato = 9 OR CodiceCampoModificato = 8)"
   Result &= "             END"
   ' The hardware columns are fetched into separate variables so a new hardware item can be
   ' told apart from another row of the same one. The contract is reloaded from Hardware only
   ' when the hardware item changes.
   Result &= "           FETCH NEXT FROM Cursore" & NomeOggetto & " INTO @NuovoSIDOrganizzazione, @NuovoSIDHardware, @ProgressivoModificaCorrente"
   Result &= "           IF @NuovoSIDOrganizzazione <> @SIDOrganizzazioneCorrente OR @NuovoSIDHardware <> @SIDHardwareCorrente"
   Result &= "             BEGIN"
   Result &= "               SET @SIDOrganizzazioneCorrente = @NuovoSIDOrganizzazione"
   Result &= "               SET @SIDHardwareCorrente = @NuovoSIDHardware"
   ' Clearing the contract before the lookup means a hardware item missing from Hardware gets NULL
   ' instead of the previous item's contract.
   Result &= "               SET @SIDContrattoCorrente = NULL"
   Result &= "               SELECT @SIDContrattoCorrente = SIDContratto"
   Result &= "                 FROM Hardware"
   Result &= "                 WHERE SIDOrganizzazione = @SIDOrganizzazioneCorrente AND SIDHardware = @SIDHardwareCorrente"
   Result &= "             END"
   Result &= "         END"
   Result &= "       CLOSE Cursore" & NomeOggetto
   Result &= "       DEALLOCATE Cursore" & NomeOggetto
   Result &= "     END"
   Result &= " COMMIT"
   Return Result
 End Function


 ''' <summary>
	''' Modificate le colonne CodiceCampoModificato da TINYINT a SMALLINT e relativo result set
	''' </summary>
	''' <remarks>Aggiunto per l'inserimento della modifica del fatturato</remarks>
	Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
	' Compared with 3.0.2, CodiceCampoModificato becomes smallint, the string columns move before
	' the date ones, and the date columns become ValoreDataVecchio and ValoreDataNuovo; the copy
	' in ScriptServicePack_3_5_0 maps the old names to the new ones.
	Return " (" & _
					" [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
					" [SIDHardware] [uniqueidentifier] NOT NULL," & _
					" [ProgressivoModifica] [int] NOT NULL," & _
					" [CodiceCampoModificato] [smallint] NOT NULL," & _
					" [ValoreStringaVecchio] [varchar](max) NULL," & _
					" [ValoreStringaNuovo] [varchar](max) NULL," & _
					" [ValoreDataVecchio] [datetime] NULL," & _
					" [ValoreDataNuovo] [datetime] NULL" & _
				"	) ON [PRIMARY]"
End Function

''' <remarks>Passato da 3.2.0 a 3.5.0 </remarks>
Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
	' The key is unchanged; it is added again because the table is rebuilt and the old primary key
	' goes away with the dropped table.
	Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
					"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
					"  (" & _
					"  [SIDOrganizzazione] ASC," & _
					"  [SIDHardware] ASC," & _
					"  [ProgressivoModifica] ASC," & _
					"  [CodiceCampoModificato] ASC" & _
					"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
End Function

Public Overrides Function ScriptServicePack_3_5_0() As String
	MyBase.ScriptServicePack_3_5_0()
	Dim VersioneCorrente As New Version(3, 5, 0)
	Dim sColonne As String = Me.ScriptCreazioneColonne_3_5_0()
	Dim sConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0()

	'-----
	Dim Result As String = "  SET XACT_ABORT ON"
	Result &= "  BEGIN TRANSACTION"
	Result &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
	Result &= "     BEGIN"
	Result &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
	Result &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
	Result &= "       " & sConstraint
	Result &= "     END"
	Result &= "   ELSE"
	Result &= "     BEGIN"
	Result &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
	' The new layout is created under a Tmp_ name because the original table still holds the data
	' to be copied.
	Result &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & sColonne
	Result &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
	Result &= vbTab & "        BEGIN"
	' Running the copy through EXEC compiles it only when this branch executes. It reads the old
	' column names ValoreDataVecchia and ValoreDataNuova and writes the new ones, and the tinyint
	' codes widen to smallint without loss. HOLDLOCK TABLOCKX keeps an exclusive lock on the
	' source table until the transaction ends.
	Result &= "           EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDHardware, ProgressivoModifica, CodiceCampoModificato,"
	Result &= "                   ValoreStringaVecchio, ValoreStringaNuovo, ValoreDataVecchio, ValoreDataNuovo)"
	Result &= "                   SELECT SIDOrganizzazione, SIDHardware, ProgressivoModifica, CodiceCampoModificato,"
	Result &= "                     ValoreStringaVecchio, ValoreStringaNuovo, ValoreDataVecchia, ValoreDataNuova"
	Result &= "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
	Result &= "         END"
	' Dropping the old table also frees the PK_ constraint name, which is why the constraint is
	' added only after the rename.
	Result &= "       DROP TABLE dbo." & NomeOggetto
	' sp_rename gives the copy the original name, so sConstraint, built with NomeOggetto, applies
	' to the rebuilt table.
	Result &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
	Result &= "       " & sConstraint
	Result &= "     END"
	Result &= " COMMIT"
	Return Result
End Function
End Class
