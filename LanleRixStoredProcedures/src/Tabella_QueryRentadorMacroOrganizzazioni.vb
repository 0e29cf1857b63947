''' <summary>
''' Tabella MACRO ORGANIZZAZIONI
''' </summary>
Public Class Tabella_QueryRentadorMacroOrganizzazioni
	Inherits ElementoDatabaseGenerico

#Region "Inizializzazione"

	''' <summary>
	''' The creation version is 2.5.0, while the scripts here are for 2.5.9, 3.0.0 and 3.5.0. The
	''' name set here builds dbo.&lt;name&gt; and PK_&lt;name&gt;.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)

		TipoOggetto_inherited = TipoOggetto.TABELLA
		NomeOggetto_inherited = "QueryRentadorMacroOrganizzazioni"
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
		' Four NOT NULL columns. DescrizioneMacroOrganizzazione is char(100), so a stored
		' description is padded: "Nord" is kept as 4 letters plus 96 spaces.
		Dim sc As String = " (" &
				" [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL," &
				" [DescrizioneMacroOrganizzazione] [char](100) NOT NULL," &
				" [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				" [DataModifica] [datetime] NOT NULL," &
				" ) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
		' A single-column clustered key: each SIDMacroOrganizzazione can appear in only one row.
		Dim sc As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"	  [SIDMacroOrganizzazione] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		MyBase.ScriptServicePack_2_5_9()

		Dim v As New Version(2, 5, 9)

		Dim ColonneCreazione_2_5_9 As String = Me.ScriptCreazioneColonne_2_5_9
		Dim ColonneAggiuntaConstraint_2_5_9 As String = Me.ScriptAggiuntaConstraint_2_5_9
		' Creates the table and its key inside one transaction only when no object of that name
		' exists. Otherwise it only prints a message.
		Dim sc As String = "  BEGIN TRANSACTION"
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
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

	Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
		' Same four columns as in 2.5.9.
		Dim sc As String = " (" &
				" [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL," &
				" [DescrizioneMacroOrganizzazione] [char](100) NOT NULL," &
				" [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				" [DataModifica] [datetime] NOT NULL" &
				"	) ON [PRIMARY]"
		Return sc
	End Function

	''' <summary>
	''' Same single-column key as in 2.5.9.
	''' </summary>
	Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
		Dim sc As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"  [SIDMacroOrganizzazione] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_3_0_0() As String
		MyBase.ScriptServicePack_3_0_0()

		Dim v As New Version(3, 0, 0)

		Dim ColonneCreazione_3_0_0 As String = Me.ScriptCreazioneColonne_3_0_0
		Dim ColonneAggiuntaConstraint_3_0_0 As String = Me.ScriptAggiuntaConstraint_3_0_0
		' Same create-if-missing pattern. An existing table is kept as it is.
		Dim sc As String = "  BEGIN TRANSACTION"
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
		sc &= "       CREATE TABLE dbo." & Me.NomeOggetto & ColonneCreazione_3_0_0 & ColonneAggiuntaConstraint_3_0_0
		sc &= "     END"
		sc &= "   ELSE"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
		sc &= "     END"
		sc &= " COMMIT"

		Return sc
	End Function

#End Region

#Region "3.5.0"

	Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
		' The 3.5.0 columns are unchanged from 3.0.0. Unlike the other 3.5.0 tables, no
		' SIDOrganizzazione column is added.
		Dim sc As String = " (" &
				" [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL," &
				" [DescrizioneMacroOrganizzazione] [char](100) NOT NULL," &
				" [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
				" [DataModifica] [datetime] NOT NULL" &
				"	) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
		' The key stays on SIDMacroOrganizzazione alone.
		Dim sc As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
				"  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
				"  (" &
				"  [SIDMacroOrganizzazione] ASC" &
				"  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
		Return sc
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		MyBase.ScriptServicePack_3_5_0()

		Dim v As New Version(3, 5, 0)

		Dim ColonneCreazione_3_5_0 As String = Me.ScriptCreazioneColonne_3_5_0
		Dim ColonneAggiuntaConstraint_3_5_0 As String = Me.ScriptAggiuntaConstraint_3_5_0
		' Because the layout is unchanged, the script only creates a missing table. It copies
		' nothing, builds no Tmp_ table and does not set XACT_ABORT.
		Dim sc As String = "  BEGIN TRANSACTION"
		sc &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
		sc &= "       CREATE TABLE dbo." & Me.NomeOggetto & ColonneCreazione_3_5_0 & ColonneAggiuntaConstraint_3_5_0
		sc &= "     END"
		sc &= "   ELSE"
		sc &= "     BEGIN"
		sc &= "       PRINT 'Versione " & v.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
		sc &= "     END"
		sc &= " COMMIT"

		Return sc
	End Function

#End Region

End Class
