' Describes the SPEvaluateATicketOnAnHardwareObjectInAWorkstationIAssist CLR stored procedure with
' creation version 3.5.0. ScriptServicePack_3_5_0 joins a CREATE PROCEDURE header to the nine
' parameters and binding from ScriptCreazioneParametri_3_5_0, while ScriptGrant gives UtentiPublic
' view and execute.
Imports System.Text

Public Class StoredProcedure_SPEvaluateATicketOnAnHardwareObjectInAWorkstationIAssist
	Inherits ElementoDatabaseGenerico

	Sub New(ByVal VersioneSchema As Version)

		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

		' This name is reused as the CLR method name in EXTERNAL NAME, so both must change
		' together.
		Me.NomeOggetto_inherited = "SPEvaluateATicketOnAnHardwareObjectInAWorkstationIAssist"

		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

		Get
			Dim Script As New StringBuilder

			Script.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
			Script.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

			Return Script.ToString()

		End Get

	End Property
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Script As String

		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SwTestaDirittiEsecuzione [bit],"

		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		Script &= "   @SIDTipoChiamata [uniqueidentifier],"
		Script &= "   @AnnoRiferimento [smallint],"
		Script &= "   @NumeroChiamata [int],"

		' A tinyint holds only 0 to 255, so a value like 256 is rejected on conversion.
		Script &= "   @Valutazione [tinyint],"
		' Being last, this entry has no comma, and the list is identical to the other evaluate
		' procedures.
		Script &= "   @NoteValutazione [nvarchar](max)"

		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim Script As String

		' CREATE fails when dbo already contains this name.
		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

		Return Script

	End Function

End Class
