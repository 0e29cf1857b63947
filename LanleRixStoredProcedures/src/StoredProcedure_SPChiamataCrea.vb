' Describes the SPChiamataCrea stored procedure for schema 3.5.0 as SQL text. The constructor sets
' its type, name and creation version on the base class. ScriptServicePack_3_5_0 puts a CREATE
' PROCEDURE header in front of the parameter list and CLR binding built by
' ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permission statements. Every member
' only concatenates strings and runs nothing, so the caller decides where and when the text is
' executed.
Imports System.Text

Public Class StoredProcedure_SPChiamataCrea
	Inherits ElementoDatabaseGenerico

	Sub New(ByVal VersioneSchema As Version)

		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

		' This name becomes the dbo procedure name and also the CLR method name in EXTERNAL NAME,
		' so changing it renames both at once.
		Me.NomeOggetto_inherited = "SPChiamataCrea"

		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

		Get
			Dim Script As New StringBuilder

			' The two grant statements are separated only by vbCr, a carriage return with no line
			' feed. UtentiPublic receives view definition here but no execute right.
			Script.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
			' Besides the supervisor and call-center roles, ConnettoriLanleRix may also execute
			' this procedure.
			Script.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]")

			Return Script.ToString()

		End Get

	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Script As String

		' Entries are joined with no line breaks, so the whole script is one line. Each entry
		' starts with three spaces and ends with a comma, except the last one (@XMLDocumenti);
		' adding a parameter at the end therefore means adding a comma to the current last entry.
		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SwTestaDirittiEsecuzione [bit],"

		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		Script &= "   @SIDTipoChiamata [uniqueidentifier],"
		' Year and call number are OUTPUT here, and the list has no separate input pair for them,
		' unlike SPChiamataModifica, which takes the same two values as plain inputs.
		Script &= "   @O_AnnoRiferimento [smallint] OUTPUT,"
		Script &= "   @O_NumeroChiamata [int] OUTPUT,"

		Script &= "   @TipoOggetto [tinyint],"
		Script &= "   @SIDOggetto [uniqueidentifier],"

		Script &= "   @SIDPostazioneContatto [uniqueidentifier],"
		Script &= "   @NomeContattoAlternativo [nvarchar](4000),"
		Script &= "   @TelefonoContattoAlternativo [nvarchar](4000),"
		Script &= "   @EmailContattoAlternativo [nvarchar](4000),"
		Script &= "   @IndirizzoContattoAlternativo [nvarchar](4000),"
		Script &= "   @NoteContattoAlternativo [nvarchar](max),"
		Script &= "   @SIDTipoProblema1 [uniqueidentifier],"
		Script &= "   @SIDTipoProblema2 [uniqueidentifier],"
		Script &= "   @SIDTipoProblema3 [uniqueidentifier],"
		' nchar is fixed length: a 10-character title is stored padded with 245 trailing spaces,
		' and a 12-character external code in the nchar(40) below gets 28.
		Script &= "   @TitoloProblema [nchar](255),"
		Script &= "   @NoteProblema [nvarchar](MAX),"
		Script &= "   @SIDFornitoreSupporto [uniqueidentifier],"
		Script &= "   @SIDContratto [uniqueidentifier],"
		Script &= "   @SIDCopertura [uniqueidentifier],"
		Script &= "   @SIDPriorità [uniqueidentifier],"
		Script &= "   @CodiceChiamataEsterna [nchar](40),"
		Script &= "   @DataScadenzaAttività [datetime],"
		Script &= "   @SIDTipoGruppoSupporto1 [uniqueidentifier],"
		Script &= "   @SIDTipoGruppoSupporto2 [uniqueidentifier],"
		Script &= "   @SIDGruppoSupporto [uniqueidentifier],"
		Script &= "   @SIDFlag1 [uniqueidentifier],"
		Script &= "   @NoteFlag1 [nvarchar](MAX),"
		Script &= "   @SIDFlag2 [uniqueidentifier],"
		Script &= "   @NoteFlag2 [nvarchar](MAX),"
		Script &= "   @SIDFlag3 [uniqueidentifier],"
		Script &= "   @NoteFlag3 [nvarchar](MAX),"
		Script &= "   @XMLCondivisioni [xml],"
		Script &= "   @XMLDocumenti [xml]"

		' EXECUTE AS OWNER runs the procedure under its owner's security context, so the three
		' roles granted execute need no direct rights on what it touches.
		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim Script As String

		' No parenthesis follows the name because T-SQL accepts a bare parameter list. CREATE
		' fails if dbo already holds a procedure of this name, so it must be absent when this
		' runs.
		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

		Return Script

	End Function

End Class
