''' <summary>
''' Tabella CONTRATTI DOCUMENTI
''' </summary>
''' <remarks>3.0.2</remarks>
Public Class Tabella_ContrattiDocumenti
	Inherits ElementoDatabaseGenerico

#Region "Inizializzazione"

	''' <summary>
	''' Passes the schema version to the base class. It then sets the object kind, the table name
	''' and the version that first creates the table. The scripts below build every object name from
	''' this name: dbo.&lt;name&gt;, PK_&lt;name&gt; and Tmp_&lt;name&gt;.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		TipoOggetto_inherited = TipoOggetto.TABELLA
		NomeOggetto_inherited = "ContrattiDocumenti"
		VersioneDiCreazione_inherited = New Version(3, 0, 2)
	End Sub

#End Region

#Region "Properties"

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' Builds two GRANT statements separated by a carriage return. View definition goes to
			' FunzioniComuni35.UtentiPublic. Select goes only to the three roles named on the next
			' line. No insert, update or delete right is granted here.
			Dim sc As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
			sc &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
			Return sc
		End Get
	End Property

#End Region

#Region "3.0.2"

	Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
		' Starts with " (" because ScriptServicePack_3_0_2 appends it directly after "CREATE TABLE
		' dbo." and the name. All eight columns are NOT NULL, so every insert must supply each
		' value, DataModifica included.
		Dim sc As String = " (" &
				"	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
				"	[SIDContratto] [uniqueidentifier] NOT NULL," &
				"	[SIDDocumento] [uniqueidentifier] NOT NULL," &
				"	[NomeDocumento] [char](255) NOT NULL," &
				"	[IsLink] [bit] NOT NULL," &
				"	[ImageDocumento] [varbinary](MAX) NOT NULL," &
				"	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				"	[DataModifica] [datetime] NOT NULL" &
				"	) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
		' Adds the clustered key on (SIDOrganizzazione, SIDContratto, SIDDocumento). The same
		' SIDDocumento may repeat under different contracts, but only once per organization and
		' contract. The text names dbo.<name>, so it must run after the table exists under that
		' name.
		Dim sc As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"  [SIDOrganizzazione] ASC," &
				"  [SIDContratto] ASC," &
				"  [SIDDocumento] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_3_0_2() As String
		MyBase.ScriptServicePack_3_0_2()

		Dim v As New Version(3, 0, 2)

		Dim ColonneCreazione_3_0_2 As String = Me.ScriptCreazioneColonne_3_0_2
		Dim ColonneAggiuntaConstraint_3_0_2 As String = Me.ScriptAggiuntaConstraint_3_0_2
		' The fragments are joined with no line breaks, so each one begins with spaces to keep
		' tokens apart. For example, "  BEGIN TRANSACTION" followed by "   IF NOT EXISTS" stays
		' two separate statements.
		Dim sc As String = "  BEGIN TRANSACTION"
		' Upper-casing both sides makes the test ignore letter case. It matches any object in
		' sys.objects with that name, whatever its type.
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
		sc &= "     BEGIN"
		' Version(3, 0, 2).ToString gives "3.0.2", which is printed in the message.
		sc &= "       PRINT 'Versione " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
		sc &= "       CREATE TABLE dbo." & Me.NomeOggetto & ColonneCreazione_3_0_2 & ColonneAggiuntaConstraint_3_0_2
		sc &= "     END"
		sc &= "   ELSE"
		' When the table already exists it is left unchanged, and only a message is printed.
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
		sc &= "     END"
		sc &= " COMMIT"

		Return sc
	End Function

#End Region

#Region "3.5.0"

	Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
		Dim sc As String = " (" &
				"	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
				"	[SIDFornitore] [uniqueidentifier] NOT NULL," &
				"	[SIDContratto] [uniqueidentifier] NOT NULL," &
				"	[SIDDocumento] [uniqueidentifier] NOT NULL," &
				"	[NomeDocumento] [char](255) NOT NULL," &
				"	[IsLink] [bit] NOT NULL," &
				"	[ImageDocumento] [varbinary](MAX) NOT NULL," &
				"	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				"	[DataModifica] [datetime] NOT NULL" &
				"	) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
		Dim sc As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"  [SIDOrganizzazione] ASC," &
				"  [SIDFornitore] ASC," &
				"  [SIDContratto] ASC," &
				"  [SIDDocumento] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		MyBase.ScriptServicePack_3_5_0()

		Dim v As New Version(3, 5, 0)

		Dim ColonneCreazione_3_5_0 As String = Me.ScriptCreazioneColonne_3_5_0
		Dim ColonneAggiuntaConstraint_3_5_0 As String = Me.ScriptAggiuntaConstraint_3_5_0
		' With XACT_ABORT ON, a runtime error in any statement rolls back the whole transaction. A
		' failed copy, drop or rename therefore leaves the original table in place.
		Dim sc As String = "  SET XACT_ABORT ON"
		sc &= "  BEGIN TRANSACTION"
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Version " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
		' On creation the key is added as a separate statement right after CREATE TABLE.
		sc &= "       CREATE TABLE dbo." & Me.NomeOggetto & ColonneCreazione_3_5_0
		sc &= "       " & ColonneAggiuntaConstraint_3_5_0
		sc &= "     END"
		sc &= "   ELSE"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Version " & v.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
		' An existing table is rebuilt rather than altered. The script creates Tmp_<name> in the
		' 3.5.0 layout, fills it, drops the old table and renames the copy. The SELECT below reads
		' the 3.0.2 columns, so this branch expects the existing table in that layout.
		sc &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & ColonneCreazione_3_5_0
		' When the old table has no rows the copy is skipped, but the table is still dropped and
		' replaced.
		sc &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
		' EXEC runs the INSERT as dynamic SQL, compiled only when this point is reached. Quotes
		' inside it are doubled, so ''x'' becomes the literal 'x'.
		sc &= "         EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " ("
		sc &= "           SIDOrganizzazione, SIDFornitore, SIDContratto, SIDDocumento, NomeDocumento,"
		sc &= "           IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica)"
		' The old table has no SIDFornitore column. Every copied row therefore gets
		' Modulo_Comune.GUID_SISTEMA_internal, written into the text as a string literal.
		sc &= "         SELECT SIDOrganizzazione, ''" & Modulo_Comune.GUID_SISTEMA_internal.ToString & "'', SIDContratto, SIDDocumento, NomeDocumento,"
		sc &= "           IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica"
		' HOLDLOCK TABLOCKX takes an exclusive table lock and holds it until COMMIT. No row can
		' change between the copy and the DROP.
		sc &= "         FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
		sc &= "       DROP TABLE dbo." & Me.NomeOggetto
		' The copy takes back the original name before the key is added, because the constraint
		' text targets dbo.<name> and names the key PK_<name>.
		sc &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
		sc &= "       " & ColonneAggiuntaConstraint_3_5_0
		sc &= "     END"
		sc &= " COMMIT"

		Return sc
	End Function

#End Region

End Class
