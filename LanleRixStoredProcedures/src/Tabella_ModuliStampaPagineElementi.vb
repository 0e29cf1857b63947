''' <summary>
''' Tabella MODULI STAMPA
''' </summary>
''' <remarks>2.5.0</remarks>
Public Class Tabella_ModuliStampaPagineElementi
	Inherits ElementoDatabaseGenerico

#Region "Inizializzazione"

	''' <summary>
	''' The creation version is 2.5.0, while the scripts in this class start at 2.5.9. The name set
	''' here drives the dbo.&lt;name&gt;, PK_&lt;name&gt; and Tmp_&lt;name&gt; identifiers in every
	''' script.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		TipoOggetto_inherited = TipoOggetto.TABELLA
		NomeOggetto_inherited = "ModuliStampaPagineElementi"
		VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

#End Region

#Region "Properties"

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			' Grants view definition to FunzioniComuni35.UtentiPublic and select to the three
			' roles on the next line. The two statements are separated by a carriage return.
			Dim sc As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
			sc &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
			Return sc
		End Get
	End Property

#End Region

#Region "2.5.9"

	Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
		' The 2.5.9 layout has 27 NOT NULL columns. ImageElemento uses the image type, and
		' FontName and FontFormatString carry an explicit Latin1_General_CI_AS collation. Because
		' the columns are char, a stored value is padded with trailing spaces: "Arial" becomes 5
		' characters plus 45 spaces in FontName.
		Dim sc As String = " (" &
				"	[SIDModuloStampa] [uniqueidentifier] NOT NULL," &
				"	[SIDPagina] [uniqueidentifier] NOT NULL," &
				"	[OrdineZ] [smallint] NOT NULL," &
				"	[CodiceElemento] [smallint] NOT NULL," &
				"	[ElementoTop] [int] NOT NULL," &
				"	[ElementoLeft] [int] NOT NULL," &
				"	[ElementoWidth] [int] NOT NULL," &
				"	[ElementoHeight] [int] NOT NULL," &
				"	[ResizableNS] [bit] NOT NULL," &
				"	[ResizableWE] [bit] NOT NULL," &
				"	[ImageElemento] [image] NOT NULL," &
				"	[FontName] [char](50) COLLATE Latin1_General_CI_AS NOT NULL," &
				"	[FontSize] [tinyint] NOT NULL," &
				"	[ForeColor] [int] NOT NULL," &
				"	[ForeColorTransparent] [bit] NOT NULL," &
				"	[BackColor] [int] NOT NULL," &
				"	[BackColorTransparent] [bit] NOT NULL," &
				"	[FontBold] [bit] NOT NULL," &
				"	[FontItalic] [bit] NOT NULL," &
				"	[FontUnderline] [bit] NOT NULL," &
				"	[FontHorizontalAlignment] [tinyint] NOT NULL," &
				"	[FontVerticalAlignment] [tinyint] NOT NULL," &
				"	[FontFormatString] [char](30) COLLATE Latin1_General_CI_AS NOT NULL," &
				"	[RigheElemento] [tinyint] NOT NULL," &
				"	[Border] [bit] NOT NULL," &
				"	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				"	[DataModifica] [datetime] NOT NULL," &
				" ) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
		' The key is (SIDModuloStampa, SIDPagina, OrdineZ). Two rows on the same page of the same
		' module must have different OrdineZ values, or the insert fails.
		Dim sc As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"	  [SIDModuloStampa] ASC," &
				"	  [SIDPagina] ASC," &
				"	  [OrdineZ] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		MyBase.ScriptServicePack_2_5_9()

		Dim v As New Version(2, 5, 9)

		Dim ColonneCreazione_2_5_9 As String = Me.ScriptCreazioneColonne_2_5_9
		Dim ColonneAggiuntaConstraint_2_5_9 As String = Me.ScriptAggiuntaConstraint_2_5_9
		' Creates the table together with its key only when no object of that name exists. An
		' existing table is left alone.
		Dim sc As String = "  BEGIN TRANSACTION"
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
		' The column fragment starting with " (" and the ALTER TABLE text are appended in one
		' string. The key is therefore created in the same branch and transaction as the table.
		sc &= "       CREATE TABLE dbo." & Me.NomeOggetto & ColonneCreazione_2_5_9 & ColonneAggiuntaConstraint_2_5_9
		sc &= "     END"
		sc &= "   ELSE"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
		sc &= "     END"
		sc &= " COMMIT"

		Return sc
	End Function

#End Region

#Region "3.0.0"

	''' <summary>
	''' Differs from 2.5.9 in two ways. ImageElemento becomes varbinary(MAX). FontName and
	''' FontFormatString lose their explicit collation, so they take the database default collation.
	''' </summary>
	Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
		Dim sc As String = " (" &
				"	[SIDModuloStampa] [uniqueidentifier] NOT NULL," &
				"	[SIDPagina] [uniqueidentifier] NOT NULL," &
				"	[OrdineZ] [smallint] NOT NULL," &
				"	[CodiceElemento] [smallint] NOT NULL," &
				"	[ElementoTop] [int] NOT NULL," &
				"	[ElementoLeft] [int] NOT NULL," &
				"	[ElementoWidth] [int] NOT NULL," &
				"	[ElementoHeight] [int] NOT NULL," &
				"	[ResizableNS] [bit] NOT NULL," &
				"	[ResizableWE] [bit] NOT NULL," &
				"	[ImageElemento] [varbinary](MAX) NOT NULL," &
				"	[FontName] [char](50) NOT NULL," &
				"	[FontSize] [tinyint] NOT NULL," &
				"	[ForeColor] [int] NOT NULL," &
				"	[ForeColorTransparent] [bit] NOT NULL," &
				"	[BackColor] [int] NOT NULL," &
				"	[BackColorTransparent] [bit] NOT NULL," &
				"	[FontBold] [bit] NOT NULL," &
				"	[FontItalic] [bit] NOT NULL," &
				"	[FontUnderline] [bit] NOT NULL," &
				"	[FontHorizontalAlignment] [tinyint] NOT NULL," &
				"	[FontVerticalAlignment] [tinyint] NOT NULL," &
				"	[FontFormatString] [char](30) NOT NULL," &
				"	[RigheElemento] [tinyint] NOT NULL," &
				"	[Border] [bit] NOT NULL," &
				"	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				"	[DataModifica] [datetime] NOT NULL" &
				"	) ON [PRIMARY]"
		Return sc
	End Function

	''' <summary>
	''' Same three-column clustered key as in 2.5.9.
	''' </summary>
	Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
		Dim sc As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"  [SIDModuloStampa] ASC," &
				"  [SIDPagina] ASC," &
				"  [OrdineZ] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_3_0_0() As String
		MyBase.ScriptServicePack_3_0_0()

		Dim v As New Version(3, 0, 0)

		Dim ColonneCreazione_3_0_0 As String = Me.ScriptCreazioneColonne_3_0_0
		Dim ColonneAggiuntaConstraint_3_0_0 As String = Me.ScriptAggiuntaConstraint_3_0_0
		' Same create-if-missing pattern as 2.5.9, inside one transaction.
		Dim sc As String = "  BEGIN TRANSACTION"
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
		sc &= "       CREATE TABLE dbo." & Me.NomeOggetto & ColonneCreazione_3_0_0 & ColonneAggiuntaConstraint_3_0_0
		sc &= "     END"
		sc &= "   ELSE"
		sc &= "     BEGIN"
		' The 3.0.0 layout differs from 2.5.9, but an existing table is not altered. The new
		' column types apply only where this script creates the table.
		sc &= "       PRINT 'Versione " & v.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
		sc &= "     END"
		sc &= " COMMIT"

		Return sc
	End Function

#End Region

#Region "3.5.0"

	Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
		' Adds SIDOrganizzazione as the first column, giving 28 NOT NULL columns. The other
		' columns match 3.0.0.
		Dim sc As String = " (" &
				"	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
				"	[SIDModuloStampa] [uniqueidentifier] NOT NULL," &
				"	[SIDPagina] [uniqueidentifier] NOT NULL," &
				"	[OrdineZ] [smallint] NOT NULL," &
				"	[CodiceElemento] [smallint] NOT NULL," &
				"	[ElementoTop] [int] NOT NULL," &
				"	[ElementoLeft] [int] NOT NULL," &
				"	[ElementoWidth] [int] NOT NULL," &
				"	[ElementoHeight] [int] NOT NULL," &
				"	[ResizableNS] [bit] NOT NULL," &
				"	[ResizableWE] [bit] NOT NULL," &
				"	[ImageElemento] [varbinary](MAX) NOT NULL," &
				"	[FontName] [char](50) NOT NULL," &
				"	[FontSize] [tinyint] NOT NULL," &
				"	[ForeColor] [int] NOT NULL," &
				"	[ForeColorTransparent] [bit] NOT NULL," &
				"	[BackColor] [int] NOT NULL," &
				"	[BackColorTransparent] [bit] NOT NULL," &
				"	[FontBold] [bit] NOT NULL," &
				"	[FontItalic] [bit] NOT NULL," &
				"	[FontUnderline] [bit] NOT NULL," &
				"	[FontHorizontalAlignment] [tinyint] NOT NULL," &
				"	[FontVerticalAlignment] [tinyint] NOT NULL," &
				"	[FontFormatString] [char](30) NOT NULL," &
				"	[RigheElemento] [tinyint] NOT NULL," &
				"	[Border] [bit] NOT NULL," &
				"	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				"	[DataModifica] [datetime] NOT NULL" &
				"	) ON [PRIMARY]"
		Return sc
	End Function


	Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
		' SIDOrganizzazione now leads the key, so OrdineZ must be unique only within one
		' organization, module and page.
		Dim sc As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"  [SIDOrganizzazione] ASC," &
				"  [SIDModuloStampa] ASC," &
				"  [SIDPagina] ASC," &
				"  [OrdineZ] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		MyBase.ScriptServicePack_3_5_0()

		Dim v As New Version(3, 5, 0)

		Dim ColonneCreazione_3_5_0 As String = Me.ScriptCreazioneColonne_3_5_0
		Dim ColonneAggiuntaConstraint_3_5_0 As String = Me.ScriptAggiuntaConstraint_3_5_0
		' XACT_ABORT ON makes any runtime error roll back the whole rebuild, keeping the original
		' table if the copy, drop or rename fails.
		Dim sc As String = "  SET XACT_ABORT ON"
		sc &= "  BEGIN TRANSACTION"
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Version " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
		' On creation the key is added as its own statement after CREATE TABLE.
		sc &= "       CREATE TABLE dbo." & Me.NomeOggetto & ColonneCreazione_3_5_0
		sc &= "       " & ColonneAggiuntaConstraint_3_5_0
		sc &= "     END"
		sc &= "   ELSE"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Version " & v.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
		' An existing table is rebuilt. The script creates Tmp_<name> in the 3.5.0 layout, copies
		' the rows, drops the old table and renames the copy.
		sc &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & ColonneCreazione_3_5_0
		' When the old table is empty the copy is skipped, but the table is still replaced.
		sc &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
		' The INSERT lists its target columns, so values map by name, and SIDOrganizzazione can be
		' supplied first from a constant. EXEC compiles this text only when the branch runs.
		sc &= "	        EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDModuloStampa, SIDPagina, OrdineZ, CodiceElemento,"
		sc &= "         ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, ResizableNS, ResizableWE, ImageElemento,"
		sc &= "         FontName, FontSize, ForeColor, ForeColorTransparent, BackColor, BackColorTransparent, FontBold, FontItalic,"
		sc &= "         FontUnderline, FontHorizontalAlignment, FontVerticalAlignment, FontFormatString, RigheElemento, Border,"
		sc &= "         SIDOperatoreModifica, DataModifica)"
		' The old table has no SIDOrganizzazione column, so each copied row gets the fixed GUID
		' literal written here. The doubled quotes become single quotes inside EXEC.
		sc &= "         SELECT ''00000000-0000-0000-0000-000000000000'', SIDModuloStampa, SIDPagina, OrdineZ, CodiceElemento,"
		sc &= "         ElementoTop, ElementoLeft, ElementoWidth, ElementoHeight, ResizableNS, ResizableWE, ImageElemento,"
		sc &= "         FontName, FontSize, ForeColor, ForeColorTransparent, BackColor, BackColorTransparent, FontBold, FontItalic,"
		sc &= "         FontUnderline, FontHorizontalAlignment, FontVerticalAlignment, FontFormatString, RigheElemento, Border,"
		sc &= "         SIDOperatoreModifica, DataModifica"
		' The exclusive table lock lasts until COMMIT, so no row can change between the copy and
		' the DROP.
		sc &= "         FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
		sc &= "       DROP TABLE dbo." & Me.NomeOggetto
		' The copy is renamed to the original name before the key is added, because the ALTER
		' TABLE text targets dbo.<name>.
		sc &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
		sc &= "       " & ColonneAggiuntaConstraint_3_5_0
		sc &= "     END"
		sc &= " COMMIT"

		Return sc
	End Function

#End Region

End Class
