' Describes SPChiamataMiaModifica, a CLR stored procedure with creation version 3.5.0. Its
' parameter list matches SPChiamataModifica's in this document entry for entry.
' ScriptServicePack_3_5_0 joins a CREATE PROCEDURE header with the list and binding from
' ScriptCreazioneParametri_3_5_0. ScriptGrant differs from SPChiamataModifica's by granting
' execute to UtentiPublic instead of the supervisor and call-center roles.
Imports System.Text

Public Class StoredProcedure_SPChiamataMiaModifica
	Inherits ElementoDatabaseGenerico

	Sub New(ByVal VersioneSchema As Version)

		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

		Me.NomeOggetto_inherited = "SPChiamataMiaModifica"

		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

		Get
			Dim Script As New StringBuilder

			Script.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
			' Execute goes to UtentiPublic, the same principal that receives view definition on
			' the line above, so every member of it can run the procedure.
			Script.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

			Return Script.ToString()

		End Get

	End Property
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Script As String

		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		' A bit parameter accepts 0, 1 or NULL. Any nonzero integer passed here, for example 5,
		' converts to 1.
		Script &= "   @SwTestaDirittiEsecuzione [bit],"

		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		Script &= "   @SIDTipoChiamata [uniqueidentifier],"
		' Here the year and number are plain inputs rather than OUTPUT, as they are in
		' SPChiamataCrea. The caller supplies them, and nothing comes back through them.
		Script &= "   @AnnoRiferimento [smallint],"
		Script &= "   @NumeroChiamata [int],"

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
		Script &= "   @TitoloProblema [nchar](255),"
		Script &= "   @NoteProblema [nvarchar](MAX),"
		Script &= "   @SIDFornitoreSupporto [uniqueidentifier],"
		Script &= "   @SIDContratto [uniqueidentifier],"
		Script &= "   @SIDCopertura [uniqueidentifier],"
		Script &= "   @SIDPriorità [uniqueidentifier],"
		Script &= "   @CodiceChiamataEsterna [nchar](40),"
		Script &= "   @DataScadenzaAttività [datetime],"
		' tinyint holds 0 to 255. A value such as 300 fails with an arithmetic overflow on
		' conversion, and the CLR method never receives it.
		Script &= "   @PercentualeCompletamento [tinyint],"
		Script &= "   @SIDTipoGruppoSupporto1 [uniqueidentifier],"
		Script &= "   @SIDTipoGruppoSupporto2 [uniqueidentifier],"
		Script &= "   @SIDGruppoSupporto [uniqueidentifier],"
		Script &= "   @SIDFlag1 [uniqueidentifier],"
		Script &= "   @NoteFlag1 [nvarchar](MAX),"
		Script &= "   @SIDFlag2 [uniqueidentifier],"
		Script &= "   @NoteFlag2 [nvarchar](MAX),"
		Script &= "   @SIDFlag3 [uniqueidentifier],"
		Script &= "   @NoteFlag3 [nvarchar](MAX),"
		Script &= "   @TestoWorkinfo [nvarchar](MAX),"

		' @SwPublic is the final entry and so carries no comma; any parameter added after it needs
		' one added here.
		Script &= "   @SwPublic [bit]"

		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		' The body is the CLR method with the procedure's name in assembly LanleRixDatabase. Its
		' parameters must match this list by position and type, so reorder both together.
		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim Script As String

		' CREATE fails if dbo already has a procedure with this name, so the object must be absent
		' when the 3.5.0 script runs.
		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

		Return Script

	End Function

End Class
