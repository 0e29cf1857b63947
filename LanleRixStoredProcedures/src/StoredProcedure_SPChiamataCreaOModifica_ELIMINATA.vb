' Describes the SPChiamataCreaOModifica stored procedure, which has creation version 2.5.0 and
' removal version 3.5.0, through three method pairs with the suffixes 2_5_9, 3_0_0 and 3_0_1. In
' each pair the ScriptServicePack method puts CREATE PROCEDURE in front of the parameter list and
' CLR binding returned by the matching ScriptCreazioneParametri method. The 2_5_9 and 3_0_0 lists
' are identical. The 3_0_1 list splits the call year and number into separate input and output
' parameters. ScriptGrant gives view definition to UtentiPublic and execute to two roles.
Imports System.Text

Public Class StoredProcedure_SPChiamataCreaOModifica_ELIMINATA
	Inherits ElementoDatabaseGenerico

	Sub New(ByVal VersioneSchema As Version)

		MyBase.New(VersioneSchema)

		Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

		Me.NomeOggetto_inherited = "SPChiamataCreaOModifica"

		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
		' Alongside the creation version, this removal version gives the object a bounded span of
		' schema versions. SPChiamataCrea and SPChiamataModifica in this document have their
		' creation version set to this same 3.5.0.
		Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)

	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

		Get
			Dim Script As New StringBuilder

			' View definition goes to UtentiPublic only. The vbCr between the two statements is a
			' bare carriage return.
			Script.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
			' Execute is limited to SupervisoriLanleRix and CallCenterLanleRix.
			Script.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]")

			Return Script.ToString()

		End Get

	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Script As String

		' @Ritorno and @StringaErrore are the first two entries and are OUTPUT in every list in
		' this document. The CLR method must therefore take its first two parameters by reference.
		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		' In SQL Server an OUTPUT parameter also carries the caller's value in, so this single
		' year/number pair can both receive and return values.
		Script &= "   @AnnoRiferimento [smallint] OUTPUT,"
		Script &= "   @NumeroChiamata [int] OUTPUT,"
		Script &= "   @SIDHardware [uniqueidentifier],"
		Script &= "   @NomeContatto [nvarchar](4000),"
		Script &= "   @TelefonoContatto [nvarchar](4000),"
		Script &= "   @EmailContatto [nvarchar](4000),"
		Script &= "   @SIDGuasto [uniqueidentifier],"
		Script &= "   @NoteGuasto [nvarchar](MAX),"
		Script &= "   @SIDFlag1 [uniqueidentifier],"
		Script &= "   @NoteFlag1 [nvarchar](MAX),"
		Script &= "   @SIDFlag2 [uniqueidentifier],"
		Script &= "   @NoteFlag2 [nvarchar](MAX),"
		Script &= "   @SIDFlag3 [uniqueidentifier],"
		Script &= "   @NoteFlag3 [nvarchar](MAX),"
		Script &= "   @SIDContratto [uniqueidentifier],"
		Script &= "   @SIDCopertura [uniqueidentifier],"
		Script &= "   @SIDPriorità [uniqueidentifier],"
		' This entry is last and has no trailing comma, so " WITH EXECUTE AS OWNER" attaches
		' directly after it.
		Script &= "   @SIDGruppoSupporto [uniqueidentifier]"

		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Script As String

		' Like every ScriptServicePack method in this document, this one emits CREATE rather than
		' ALTER. The procedure must not already exist when the 2.5.9 script runs.
		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

		Return Script

	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Script As String

		' This list is character for character the same as the 2_5_9 list, so the CLR method bound
		' by the shared name sees the same 21 parameters under both versions.
		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SIDOrganizzazione [uniqueidentifier],"
		Script &= "   @AnnoRiferimento [smallint] OUTPUT,"
		Script &= "   @NumeroChiamata [int] OUTPUT,"
		Script &= "   @SIDHardware [uniqueidentifier],"
		Script &= "   @NomeContatto [nvarchar](4000),"
		Script &= "   @TelefonoContatto [nvarchar](4000),"
		Script &= "   @EmailContatto [nvarchar](4000),"
		Script &= "   @SIDGuasto [uniqueidentifier],"
		Script &= "   @NoteGuasto [nvarchar](MAX),"
		Script &= "   @SIDFlag1 [uniqueidentifier],"
		Script &= "   @NoteFlag1 [nvarchar](MAX),"
		Script &= "   @SIDFlag2 [uniqueidentifier],"
		Script &= "   @NoteFlag2 [nvarchar](MAX),"
		Script &= "   @SIDFlag3 [uniqueidentifier],"
		Script &= "   @NoteFlag3 [nvarchar](MAX),"
		Script &= "   @SIDContratto [uniqueidentifier],"
		Script &= "   @SIDCopertura [uniqueidentifier],"
		Script &= "   @SIDPriorità [uniqueidentifier],"
		Script &= "   @SIDGruppoSupporto [uniqueidentifier]"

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
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim Script As String

		Script = "   @Ritorno [int] OUTPUT,"
		Script &= "   @StringaErrore [nvarchar](4000) OUTPUT,"
		Script &= "   @SIDOrganizzazione [uniqueidentifier],"

		' From 3_0_1 the year and number come in through @I_ parameters and go out through @O_
		' parameters. The list grows from 21 to 23 entries, so the CLR method must gain two
		' parameters at exactly these positions.
		Script &= "   @I_AnnoRiferimento [smallint],"
		Script &= "   @I_NumeroChiamata [int],"

		Script &= "   @O_AnnoRiferimento [smallint] OUTPUT,"
		Script &= "   @O_NumeroChiamata [int] OUTPUT,"
		Script &= "   @SIDHardware [uniqueidentifier],"
		Script &= "   @NomeContatto [nvarchar](4000),"
		Script &= "   @TelefonoContatto [nvarchar](4000),"
		Script &= "   @EmailContatto [nvarchar](4000),"
		Script &= "   @SIDGuasto [uniqueidentifier],"
		Script &= "   @NoteGuasto [nvarchar](MAX),"
		Script &= "   @SIDFlag1 [uniqueidentifier],"
		Script &= "   @NoteFlag1 [nvarchar](MAX),"
		Script &= "   @SIDFlag2 [uniqueidentifier],"
		Script &= "   @NoteFlag2 [nvarchar](MAX),"
		Script &= "   @SIDFlag3 [uniqueidentifier],"
		Script &= "   @NoteFlag3 [nvarchar](MAX),"
		Script &= "   @SIDContratto [uniqueidentifier],"
		Script &= "   @SIDCopertura [uniqueidentifier],"
		Script &= "   @SIDPriorità [uniqueidentifier],"
		Script &= "   @SIDGruppoSupporto [uniqueidentifier]"

		Script &= " WITH EXECUTE AS OWNER"
		Script &= " AS"

		Script &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return Script
	End Function
	Public Overrides Function ScriptServicePack_3_0_1() As String
		Dim Script As String

		' The header is the same as in the other two pairs; only the parameter text returned by
		' ScriptCreazioneParametri_3_0_1 differs.
		Script = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()

		Return Script

	End Function

End Class
