' Describes SPChiamataModificaPropria, which has creation version 2.5.0 and removal version 3.5.0,
' through two method pairs with the suffixes 2_5_9 and 3_0_0. Their parameter lists match entry
' for entry. Each ScriptServicePack method prefixes CREATE PROCEDURE to the list and CLR binding
' returned by its ScriptCreazioneParametri partner. ScriptGrant opens both view definition and
' execute to UtentiPublic.
Imports System.Text

Public Class StoredProcedure_SPChiamataModificaPropria_ELIMINATA
	Inherits ElementoDatabaseGenerico

	Sub New(ByVal VersioneSchema As Version)

		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

		Me.NomeOggetto_inherited = "SPChiamataModificaPropria"

		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
		Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)

	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

		Get
			Dim Script As New StringBuilder

			Script.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
			' Execute also goes to UtentiPublic, unlike SPChiamataCreaOModifica, which limits it
			' to SupervisoriLanleRix and CallCenterLanleRix.
			Script.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

			Return Script.ToString()

		End Get

	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Script As String

		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		' The year and number are plain inputs here. SPChiamataCreaOModifica's lists for the same
		' suffixes declare them OUTPUT.
		Script &= "   @AnnoRiferimento [smallint],"
		Script &= "   @NumeroChiamata [int],"
		' Compared with SPChiamataCreaOModifica, this list has no @SIDHardware, @SIDContratto,
		' @SIDCopertura, @SIDPriorità or @SIDGruppoSupporto, so it has 16 entries against 21.
		Script &= "   @NomeContatto [nvarchar](4000),"
		Script &= "   @TelefonoContatto [nvarchar](4000),"
		Script &= "   @EMailContatto [nvarchar](4000),"
		Script &= "   @SIDGuasto [uniqueidentifier],"
		Script &= "   @NoteGuasto [nvarchar](MAX),"
		Script &= "   @SIDFlag1 [uniqueidentifier],"
		Script &= "   @NoteFlag1 [nvarchar](MAX),"
		Script &= "   @SIDFlag2 [uniqueidentifier],"
		Script &= "   @NoteFlag2 [nvarchar](MAX),"
		Script &= "   @SIDFlag3 [uniqueidentifier],"
		' This is the last entry, so it has no comma before the WITH clause.
		Script &= "   @NoteFlag3 [nvarchar](MAX)"

		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Script As String

		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

		Return Script

	End Function

	''' <summary>
	''' These are the same 16 entries as in ScriptCreazioneParametri_2_5_9. Editing one list without
	''' the other gives the two versions different signatures for the same CLR method.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Script As String

		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		Script &= "   @AnnoRiferimento [smallint],"
		Script &= "   @NumeroChiamata [int],"
		Script &= "   @NomeContatto [nvarchar](4000),"
		Script &= "   @TelefonoContatto [nvarchar](4000),"
		Script &= "   @EMailContatto [nvarchar](4000),"
		Script &= "   @SIDGuasto [uniqueidentifier],"
		Script &= "   @NoteGuasto [nvarchar](MAX),"
		Script &= "   @SIDFlag1 [uniqueidentifier],"
		Script &= "   @NoteFlag1 [nvarchar](MAX),"
		Script &= "   @SIDFlag2 [uniqueidentifier],"
		Script &= "   @NoteFlag2 [nvarchar](MAX),"
		Script &= "   @SIDFlag3 [uniqueidentifier],"
		Script &= "   @NoteFlag3 [nvarchar](MAX)"

		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Dim Script As String

		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

		Return Script

	End Function

End Class
