''' <summary>
''' Generates the T-SQL that creates or upgrades the Contratti table for each schema version it
''' overrides, plus its GRANT script. For each version, one function returns the parenthesised
''' column list and another returns an ALTER TABLE that adds the clustered primary key.
''' ScriptServicePack then joins both into one transaction. That transaction creates the table when
''' no object with its name exists; otherwise, from 3.0.0 on, it builds Tmp_ plus the name with the
''' new layout, copies the rows, drops the old table, renames the copy and only then adds the key.
''' Fragments are joined without line breaks, so each one relies on its own leading spaces to keep
''' keywords apart.
''' </summary>
Public Class Tabella_Contratti
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Sets the fixed identity of this element; the schema version goes to the base constructor
	''' before the fields below are assigned.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		'Definisce le caratteristiche invarianti rispetto alla versione schema dell'oggetto
		TipoOggetto_inherited = TipoOggetto.TABELLA
		' Every script below builds its table, key and temp-table names from this value, so
		' changing it renames all of them, for example PK_Contratti and Tmp_Contratti.
		NomeOggetto_inherited = "Contratti"

		'Indica da quale versione di schema è apparso questo elemento
		VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' Object and principal names are wrapped in square brackets, so they reach SQL as identifiers
	''' rather than string literals.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			' vbCr separates the two GRANT statements. VIEW DEFINITION goes only to
			' UtentiPublic, while SELECT goes to the three LanleRix roles.
			Dim res As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			res += "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
			Return res
		End Get
	End Property

#Region " Versione 2.5.9 "

	''' <summary>
	''' Column list for the 2.5.9 layout. It begins with a space and an opening parenthesis so it
	''' can follow CREATE TABLE dbo.Contratti directly. DescrizioneContratto carries an explicit
	''' collation only in this layout; the later layouts omit it and so take the database default.
	''' </summary>
	Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
		Dim res As String
		res = " (" & _
				"	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
					"	[SIDContratto] [uniqueidentifier] NOT NULL," & _
					"	[DescrizioneContratto] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
					"	[TipoContratto] [tinyint] NOT NULL," & _
					"	[DataScadenzaContratto] [datetime] NOT NULL," & _
					"	[NumeroTicketMax] [int] NOT NULL," & _
					"	[NumeroTicketUsati] [int] NOT NULL," & _
					"	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
					"	[DataModifica] [datetime] NOT NULL" & _
			  " ) ON [PRIMARY]"
		Return res
	End Function

	''' <summary>
	''' Composite clustered key on SIDOrganizzazione then SIDContratto: one organisation may hold
	''' many contracts, but each pair must be unique. With IGNORE_DUP_KEY OFF, inserting a duplicate
	''' pair fails instead of being discarded. The leading space lets the caller append this string
	''' straight after the column list.
	''' </summary>
	Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
		Dim res As String
		res = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
		"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
		"  (" & _
			"	  [SIDOrganizzazione] ASC," & _
			"	  [SIDContratto] ASC" & _
			"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

		Return res
	End Function

	''' <summary>
	''' Builds the 2.5.9 batch. It creates the table with its key when absent; otherwise it leaves
	''' the existing table as it is and only prints a message.
	''' </summary>
	Public Overrides Function ScriptServicePack_2_5_9() As String

		' The base implementation runs first, but its return value is discarded; only the string
		' built here is returned.
		MyBase.ScriptServicePack_2_5_9()

		' Used only inside the PRINT messages, where Version.ToString renders it as 2.5.9.
		Dim VersioneProdotto_internal As New Version(2, 5, 9)

		Dim SPCreazione As String = ScriptCreazioneColonne_2_5_9()
		Dim SPAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()
		Dim res As String
		' This batch does not set XACT_ABORT, so the effect of a failing statement on the
		' transaction follows the session setting. The existence test below upper-cases both
		' sides, so it matches the name whatever its case. It filters on name only.
		res = "  BEGIN TRANSACTION"

		'Se la tabella non esiste --> Creazione
		res &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"  'Verifica l'esistenza della tabella
		res &= "     BEGIN"
		res &= "       PRINT 'Versione " & VersioneProdotto_internal.ToString & " - Creazione oggetto " & NomeOggetto & "'"
		' Column list and key script are appended with no separator; the key script's leading
		' space keeps ") ON [PRIMARY]" and "ALTER TABLE" apart.
		res &= "       CREATE TABLE dbo." & NomeOggetto & SPCreazione & SPAggiuntaConstraint
		res &= "     END"

		'Se La tabella esiste modifica la tabella
		res &= "   ELSE"

		' MODIFICA DEI CAMPI
		res &= "     BEGIN"
		' The update branch changes nothing in the table, so running this batch again on an
		' existing table is harmless.
		res &= "       PRINT 'Versione " & VersioneProdotto_internal.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
		res &= "     END"
		' Closes the transaction opened above, whichever branch ran.
		res &= " COMMIT"

		Return res
	End Function

#End Region

#Region " Versione 3.0.0 "

	''' <summary>
	''' The 3.0.0 layout keeps the 2.5.9 columns in the same order but drops the collation clause.
	''' Before the two audit columns it adds call-handling flags, per-event mail flags with fallback
	''' subject and body texts, two mail format strings and NoteContratto. Every column is NOT NULL
	''' with no default, so any INSERT here must supply all of them.
	''' </summary>
	Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
		Dim res As String
		res = " (" & _
				" [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
				"	[SIDContratto] [uniqueidentifier] NOT NULL," & _
				"	[DescrizioneContratto] [char](255) NOT NULL," & _
				"	[TipoContratto] [tinyint] NOT NULL," & _
				"	[DataScadenzaContratto] [datetime] NOT NULL," & _
				"	[NumeroTicketMax] [int] NOT NULL," & _
				"	[NumeroTicketUsati] [int] NOT NULL," & _
				"	[ConsentiRiattivazioneChiamate] [bit] NOT NULL," & _
				"	[ConsentiChiamateFiglie] [bit] NOT NULL," & _
				"	[InviaMailAperturaChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailAperturaChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoAperturaChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailAperturaChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoAssegnazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailAssegnazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAOperatore] [bit] NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAOperatoreComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoAssegnazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailAssegnazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[InviaMailSospensioneChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailSospensioneChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoSospensioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailSospensioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackOggettoRiattivazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailRiattivazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailSospensioneChiamataAOperatore] [bit] NOT NULL," & _
				"	[InviaMailSospensioneChiamataAOperatoreComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoSospensioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailSospensioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackOggettoRiattivazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailRiattivazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[InviaMailChiusuraChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailChiusuraChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoChiusuraChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailChiusuraChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailChiusuraChiamataAOperatore] [bit] NOT NULL," & _
				"	[InviaMailChiusuraChiamataAOperatoreComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoChiusuraChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailChiusuraChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				" [StringaFallBackFormatoNumericoPerMail] [char](20) NOT NULL," & _
				" [StringaFallBackFormatoDataPerMail] [char](30) NOT NULL," & _
				" [NoteContratto] [varchar](MAX) NOT NULL," & _
			  "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
				"	[DataModifica] [datetime] NOT NULL" & _
				"	) ON [PRIMARY]"

		Return res

	End Function

	''' <summary>
	''' Same key as in 2.5.9; it is applied only to the rebuilt table, after the old table and its
	''' key have been dropped.
	''' </summary>
	Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
		Dim res As String
		res = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
		"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
		"  (" & _
			"  [SIDOrganizzazione] ASC," & _
			"  [SIDContratto] ASC" & _
			"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

		Return res
	End Function

	''' <summary>
	''' Upgrade batch for 3.0.0. When the table exists, it is rebuilt through a copy so that each
	''' existing row gets explicit values for the new NOT NULL columns.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_0_0() As String

		MyBase.ScriptServicePack_3_0_0()

		Dim VersioneProdotto_internal As New Version(3, 0, 0)

		Dim SPCreazione As String = ScriptCreazioneColonne_3_0_0()
		Dim SPAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()
		Dim res As String
		' With XACT_ABORT ON, a runtime error in any statement rolls back the whole transaction. A
		' failed copy therefore leaves the old table in place rather than a partly renamed state.
		res = "  SET XACT_ABORT ON"
		res &= "  BEGIN TRANSACTION"

		'Se la tabella non esiste --> Creazione
		res &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"  'Verifica l'esistenza della tabella
		' UCase gives the same upper-cased comparison as ToUpper in the 2.5.9 batch.
		res &= "     BEGIN"
		res &= "       PRINT 'Version " & VersioneProdotto_internal.ToString & " - Creazione oggetto " & NomeOggetto & "'"
		res &= "       CREATE TABLE dbo." & NomeOggetto & SPCreazione
		' Unlike 2.5.9, the key script is a separate fragment after the CREATE TABLE; the leading
		' spaces keep the two statements apart.
		res &= "       " & SPAggiuntaConstraint
		res &= "     END"

		'Se La tabella esiste modifica la tabella
		res &= "   ELSE"


		' MODIFICA DEI CAMPI
		res &= "     BEGIN"
		res &= "       PRINT 'Version " & VersioneProdotto_internal.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
		' Tmp_Contratti is created without a key, so its constraint name cannot clash with
		' PK_Contratti while the old table still exists.
		res &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & SPCreazione
		' When the old table is empty the copy is skipped, but the empty Tmp table still replaces
		' it below.
		res &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
		' Running the INSERT through EXEC compiles it only when this branch executes, after
		' Tmp_Contratti exists. Target columns are named explicitly and paired by position with
		' the SELECT list.
		res &= "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDContratto, DescrizioneContratto, TipoContratto,"
		res &= "          DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, ConsentiRiattivazioneChiamate, ConsentiChiamateFiglie,"

		res &= "          InviaMailAperturaChiamataAUtente,	InviaMailAperturaChiamataAUtenteComeHTML, TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente,"
		res &= "          InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML, TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente,"
		res &= "          InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML, TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore,"

		res &= "          InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML, TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente, TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente,"
		res &= "          InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML, TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore, TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore,"
		res &= "          InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML, TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente,"
		res &= "          InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML, TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore,"

		res &= "          StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
		res &= "          NoteContratto, SIDOperatoreModifica, DataModifica)"

		' The SELECT reads only columns present in the 2.5.9 layout. Every new bit column gets 0
		' and every new text column an empty string, in the order of the target list.
		res &= "          SELECT SIDOrganizzazione, SIDContratto, DescrizioneContratto, TipoContratto,"
		res &= "            DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, 0, 0,"

		' Inside the EXEC literal each quote is doubled, so '''' in this text reaches the dynamic
		' INSERT as '', an empty string. For example, the two '''' here fill the fallback subject
		' and body of the opening mail to the user.
		res &= "            0, 0, '''', '''',"
		res &= "            0, 0, '''', '''',"
		res &= "            0, 0, '''', '''',"

		' Each suspension group has six columns (two flags, two suspension texts, two reactivation
		' texts), hence four empty strings after the two zeros.
		res &= "            0, 0, '''', '''', '''', '''',"
		res &= "            0, 0, '''', '''', '''', '''',"
		res &= "            0, 0, '''', '''',"
		res &= "            0, 0, '''', '''',"

		' Empty strings for the two format columns; because these are char(20) and char(30), they
		' are stored space-padded to that length.
		res &= "            '''', '''',"

		' HOLDLOCK with TABLOCKX takes an exclusive lock on the old table and keeps it until
		' COMMIT, so no row can change between this copy and the DROP.
		res &= "            '''', SIDOperatoreModifica, DataModifica FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
		' Drop, rename and key must run in this order: the rename needs the name to be free, and
		' the key script targets dbo.Contratti, which holds the new layout only after the rename.
		res &= "       DROP TABLE dbo." & NomeOggetto
		' With 'OBJECT', sp_rename renames the table itself, giving Tmp_Contratti back the
		' original name.
		res &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
		res &= "       " & SPAggiuntaConstraint
		res &= "     END"
		' Ends the transaction; with XACT_ABORT ON it is reached only if every earlier statement
		' succeeded.
		res &= " COMMIT"

		Return res
	End Function

#End Region

#Region " Versione 3.0.1 "

	''' <summary>
	''' The 3.0.1 layout equals 3.0.0 plus four columns for the opening mail to the support group,
	''' placed right after the opening-mail columns for the user.
	''' </summary>
	Public Overrides Function ScriptCreazioneColonne_3_0_1() As String
		Dim res As String
		res = " (" & _
				" [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
				"	[SIDContratto] [uniqueidentifier] NOT NULL," & _
				"	[DescrizioneContratto] [char](255) NOT NULL," & _
				"	[TipoContratto] [tinyint] NOT NULL," & _
				"	[DataScadenzaContratto] [datetime] NOT NULL," & _
				"	[NumeroTicketMax] [int] NOT NULL," & _
				"	[NumeroTicketUsati] [int] NOT NULL," & _
				"	[ConsentiRiattivazioneChiamate] [bit] NOT NULL," & _
				"	[ConsentiChiamateFiglie] [bit] NOT NULL," & _
				"	[InviaMailAperturaChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailAperturaChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoAperturaChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailAperturaChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailAperturaChiamataAGruppoSupporto] [bit] NOT NULL," & _
				"	[InviaMailAperturaChiamataAGruppoSupportoComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoAperturaChiamataAGruppoSupporto] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailAperturaChiamataAGruppoSupporto] [varchar](MAX) NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoAssegnazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailAssegnazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAOperatore] [bit] NOT NULL," & _
				"	[InviaMailAssegnazioneChiamataAOperatoreComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoAssegnazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailAssegnazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[InviaMailSospensioneChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailSospensioneChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoSospensioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailSospensioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackOggettoRiattivazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailRiattivazioneChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailSospensioneChiamataAOperatore] [bit] NOT NULL," & _
				"	[InviaMailSospensioneChiamataAOperatoreComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoSospensioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailSospensioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackOggettoRiattivazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailRiattivazioneChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[InviaMailChiusuraChiamataAUtente] [bit] NOT NULL," & _
				"	[InviaMailChiusuraChiamataAUtenteComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoChiusuraChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailChiusuraChiamataAUtente] [varchar](MAX) NOT NULL," & _
				"	[InviaMailChiusuraChiamataAOperatore] [bit] NOT NULL," & _
				"	[InviaMailChiusuraChiamataAOperatoreComeHTML] [bit] NOT NULL," & _
				"	[TestoFallBackOggettoChiusuraChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				"	[TestoFallBackMailChiusuraChiamataAOperatore] [varchar](MAX) NOT NULL," & _
				" [StringaFallBackFormatoNumericoPerMail] [char](20) NOT NULL," & _
				" [StringaFallBackFormatoDataPerMail] [char](30) NOT NULL," & _
				" [NoteContratto] [varchar](MAX) NOT NULL," & _
			  "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
				"	[DataModifica] [datetime] NOT NULL" & _
				"	) ON [PRIMARY]"

		Return res

	End Function

	''' <summary>
	''' Identical to the 3.0.0 key script.
	''' </summary>
	Public Overrides Function ScriptAggiuntaConstraint_3_0_1() As String
		Dim res As String
		res = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
		"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
		"  (" & _
			"  [SIDOrganizzazione] ASC," & _
			"  [SIDContratto] ASC" & _
			"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

		Return res
	End Function

	''' <summary>
	''' Same create-or-rebuild sequence as 3.0.0, using the 3.0.1 column list and key.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_0_1() As String

		' The base call's result is discarded here as well.
		MyBase.ScriptServicePack_3_0_1()

		Dim VersioneProdotto_internal As New Version(3, 0, 1)

		Dim SPCreazione As String = ScriptCreazioneColonne_3_0_1()
		Dim SPAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_1()
		Dim res As String
		res = "  SET XACT_ABORT ON"
		res &= "  BEGIN TRANSACTION"

		'Se la tabella non esiste --> Creazione
		res &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"  'Verifica l'esistenza della tabella
		res &= "     BEGIN"
		res &= "       PRINT 'Version " & VersioneProdotto_internal.ToString & " - Creazione oggetto " & NomeOggetto & "'"
		res &= "       CREATE TABLE dbo." & NomeOggetto & SPCreazione
		res &= "       " & SPAggiuntaConstraint
		res &= "     END"

		'Se La tabella esiste modifica la tabella
		res &= "   ELSE"


		' MODIFICA DEI CAMPI
		res &= "     BEGIN"
		res &= "       PRINT 'Versione " & VersioneProdotto_internal.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
		' The temporary table takes the 3.0.1 layout; the old table is read only through the copy
		' below.
		res &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & SPCreazione
		res &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
		' The SELECT reads 3.0.0 columns from the old table, so this branch needs the table to
		' already have that layout. With XACT_ABORT ON, a missing column aborts the copy and rolls
		' back the whole batch.
		res &= "	        EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDContratto, DescrizioneContratto, TipoContratto,"
		res &= "          DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, ConsentiRiattivazioneChiamate, ConsentiChiamateFiglie,"

		res &= "          InviaMailAperturaChiamataAUtente,	InviaMailAperturaChiamataAUtenteComeHTML, TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente,"
		res &= "          InviaMailAperturaChiamataAGruppoSupporto,	InviaMailAperturaChiamataAGruppoSupportoComeHTML, TestoFallBackOggettoAperturaChiamataAGruppoSupporto, TestoFallBackMailAperturaChiamataAGruppoSupporto,"
		res &= "          InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML, TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente,"
		res &= "          InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML, TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore,"

		res &= "          InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML, TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente, TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente,"
		res &= "          InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML, TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore, TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore,"
		res &= "          InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML, TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente,"
		res &= "          InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML, TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore,"

		res &= "          StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"
		res &= "          NoteContratto, SIDOperatoreModifica, DataModifica)"

		' This copy reads every column of the 3.0.0 layout from the old table. Only the four
		' new AGruppoSupporto columns are set to 0 or empty strings.
		res &= "          SELECT SIDOrganizzazione, SIDContratto, DescrizioneContratto, TipoContratto,"
		res &= "            DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati, ConsentiRiattivazioneChiamate, ConsentiChiamateFiglie,"

		res &= "            InviaMailAperturaChiamataAUtente, InviaMailAperturaChiamataAUtenteComeHTML, TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente,"
		res &= "            0, 0, '''', '''',"
		res &= "            InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML, TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente,"
		res &= "            InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML, TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore,"

		res &= "            InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML, TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente, TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente,"
		res &= "            InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML, TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore, TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore,"
		res &= "            InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML, TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente,"
		res &= "            InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML, TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore,"

		res &= "            StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail,"

		res &= "            NoteContratto, SIDOperatoreModifica, DataModifica FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
		' The same drop, rename and key order as in 3.0.0 applies here.
		res &= "       DROP TABLE dbo." & NomeOggetto
		res &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
		res &= "       " & SPAggiuntaConstraint
		res &= "     END"
		res &= " COMMIT"

		Return res
	End Function

#End Region

#Region " Versione 3.5.0 "

	''' <summary>
	''' The 3.5.0 layout adds SIDFornitore, SwDisabled, reworked call-handling flags with smallint
	''' minute limits (up to 32767) and creation audit columns. All 3.0.x mail flags, fallback texts
	''' and format strings are gone, so their data does not survive the rebuild.
	''' </summary>
	Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
		Dim res As String
		res = " (" & _
				" [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
				"	[SIDFornitore] [uniqueidentifier] NOT NULL," & _
				"	[SIDContratto] [uniqueidentifier] NOT NULL," & _
				"	[DescrizioneContratto] [char](255) NOT NULL," & _
			 " [SwDisabled] [bit] NOT NULL," & _
				"	[TipoContratto] [tinyint] NOT NULL," & _
				"	[DataScadenzaContratto] [datetime] NOT NULL," & _
				"	[NumeroTicketMax] [int] NOT NULL," & _
				"	[NumeroTicketUsati] [int] NOT NULL," & _
				"	[ConsentiSospensioneChiamate] [bit] NOT NULL," & _
				"	[ConsentiChiamateDipendenti] [bit] NOT NULL," & _
				"	[ConsentiRiaperturaChiamate] [bit] NOT NULL," & _
				"	[MinutiPerRiaperturaChiamataUtente] [smallint] NOT NULL," & _
				"	[ConsentiAnnullamentoChiamate] [bit] NOT NULL," & _
				"	[MinutiPerAnnullamentoChiamataUtente] [smallint] NOT NULL," & _
				"	[ConsentiLavorazioneChiamateMultipla] [bit] NOT NULL," & _
				"	[ConsentiInserimentoManualeMinutiLavorati] [bit] NOT NULL," & _
				"	[ConsentiInserimentoManualeMinutiLavoratiMinutiMax] [smallint] NOT NULL," & _
				"	[ConsentiValutazioneChiamate] [bit] NOT NULL," & _
				"	[MinutiPerValutazioneChiamataUtente] [smallint] NOT NULL," & _
				" [NoteContratto] [varchar](MAX) NOT NULL," & _
				"	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
				"	[DataModifica] [datetime] NOT NULL," & _
				"	[SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
				"	[DataCreazione] [datetime] NOT NULL" & _
				"	) ON [PRIMARY]"

		Return res

	End Function

	''' <summary>
	''' The key now spans three columns, in this order. Every migrated row receives the same
	''' SIDFornitore, so rows that were unique by the old pair stay unique under the wider key.
	''' </summary>
	Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
		Dim res As String
		res = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
		"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
		"  (" & _
			"  [SIDOrganizzazione] ASC," & _
			"  [SIDFornitore] ASC," & _
			"  [SIDContratto] ASC" & _
			"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

		Return res
	End Function

	''' <summary>
	''' Upgrade batch for 3.5.0. The create-or-rebuild sequence is unchanged, and the copy maps old
	''' columns into the new layout by position.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String

		MyBase.ScriptServicePack_3_5_0()

		Dim VersioneProdotto_internal As New Version(3, 5, 0)

		Dim SPCreazione As String = ScriptCreazioneColonne_3_5_0()
		Dim SPAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
		Dim res As String
		res = "  SET XACT_ABORT ON"
		res &= "  BEGIN TRANSACTION"

		'Se la tabella non esiste --> Creazione
		res &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"  'Verifica l'esistenza della tabella
		res &= "     BEGIN"
		res &= "       PRINT 'Version " & VersioneProdotto_internal.ToString & " - Creazione oggetto " & NomeOggetto & "'"
		res &= "       CREATE TABLE dbo." & NomeOggetto & SPCreazione
		res &= "       " & SPAggiuntaConstraint
		res &= "     END"

		'Se La tabella esiste modifica la tabella
		res &= "   ELSE"


		' MODIFICA DEI CAMPI
		res &= "     BEGIN"
		res &= "       PRINT 'Versione " & VersioneProdotto_internal.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
		res &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & SPCreazione
		res &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
		' This column order must match the SELECT below one by one; both lists have 25 entries.
		res &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " ("
		res &= "           SIDOrganizzazione, SIDFornitore, SIDContratto, DescrizioneContratto, SwDisabled, TipoContratto,"
		res &= "           DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati,"
		res &= "           ConsentiSospensioneChiamate, ConsentiChiamateDipendenti,"
		res &= "           ConsentiRiaperturaChiamate, MinutiPerRiaperturaChiamataUtente,"
		res &= "           ConsentiAnnullamentoChiamate, MinutiPerAnnullamentoChiamataUtente,"
		res &= "           ConsentiLavorazioneChiamateMultipla, ConsentiInserimentoManualeMinutiLavorati,"
		res &= "           ConsentiInserimentoManualeMinutiLavoratiMinutiMax, ConsentiValutazioneChiamate, MinutiPerValutazioneChiamataUtente,"
		res &= "           NoteContratto, SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"

		' SIDFornitore is filled with the ToString text of GUID_SISTEMA_internal. The doubled
		' quotes become single quotes inside the dynamic SQL, so it arrives as a quoted literal
		' converted to uniqueidentifier on insert. SwDisabled starts at 0.
		res &= "         SELECT SIDOrganizzazione, ''" & GUID_SISTEMA_internal.ToString & "'', SIDContratto, DescrizioneContratto, 0, TipoContratto,"
		res &= "           DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati,"
		' ConsentiSospensioneChiamate is set to 1 for every migrated row, and
		' ConsentiChiamateDipendenti takes the old ConsentiChiamateFiglie value. The old
		' ConsentiRiattivazioneChiamate has no target and is not carried over.
		res &= "           1, ConsentiChiamateFiglie,"
		' Reopening, cancellation, multiple processing, manual minutes and rating all start
		' disabled, with 0-minute limits.
		res &= "           0, 0,"
		res &= "           0, 0,"
		res &= "           0, 0,"
		res &= "           0, 0, 0,"
		' The old layout has no creation audit, so the last modifier and modification date fill
		' both the modification and the creation columns.
		res &= "           NoteContratto, SIDOperatoreModifica, DataModifica, SIDOperatoreModifica, DataModifica"
		' The SELECT needs ConsentiChiamateFiglie and NoteContratto in the existing table; both
		' are present in the 3.0.0 and 3.0.1 layouts.
		res &= "         FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
		' The old table is replaced as in the earlier versions, and the three-column key is added
		' only after the rename.
		res &= "       DROP TABLE dbo." & NomeOggetto
		res &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
		res &= "       " & SPAggiuntaConstraint
		res &= "     END"
		' Ends the transaction; if any statement failed, XACT_ABORT has already rolled everything
		' back.
		res &= " COMMIT"

		Return res
	End Function

#End Region

End Class
