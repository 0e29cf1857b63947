' Describes SPChiamataModifica, a CLR stored procedure with creation version 3.5.0.
' ScriptServicePack_3_5_0 prefixes a CREATE PROCEDURE header to the 38-entry parameter list and
' EXTERNAL NAME binding built by ScriptCreazioneParametri_3_5_0. ScriptGrant emits two grant
' statements joined by a carriage return. SPChiamataMiaModifica in this document uses exactly the
' same parameter list, so a change to one usually has to be mirrored in the other.
Imports System.Text

Public Class StoredProcedure_SPChiamataModifica
	Inherits ElementoDatabaseGenerico

	Sub New(ByVal VersioneSchema As Version)

		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

		' This name is both the dbo procedure name and the CLR method name used in EXTERNAL NAME.
		Me.NomeOggetto_inherited = "SPChiamataModifica"

		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

		Get
			Dim Script As New StringBuilder

			Script.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
			' Execute goes only to SupervisoriLanleRix and CallCenterLanleRix. UtentiPublic can see
			' the definition but cannot run it.
			Script.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]")

			Return Script.ToString()

		End Get

	End Property

	''' <summary>
	''' Builds 38 entries in a fixed order. The CLR method named SPChiamataModifica must accept 38
	''' parameters with matching types in this same order.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Script As String

		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SwTestaDirittiEsecuzione [bit],"

		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		Script &= "   @SIDTipoChiamata [uniqueidentifier],"
		' These are inputs, whereas SPChiamataCrea declares the same values as OUTPUT @O_
		' parameters.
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
		' Compared with SPChiamataCrea's list, this one adds @PercentualeCompletamento,
		' @TestoWorkinfo and @SwPublic and drops @XMLCondivisioni and @XMLDocumenti, giving 38
		' entries against 37.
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

		Script &= "   @SwPublic [bit]"

		' Inside the procedure, work runs as the owner, so the two roles granted execute need only
		' that right.
		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim Script As String

		' CREATE fails if the name already exists in dbo.
		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

		Return Script

	End Function

End Class
