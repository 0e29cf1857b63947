' Builds the SQL text that creates SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica and
' grants rights on it. The procedure takes a macro-organization identifier and an organization
' identifier. For each schema version, ScriptServicePack prefixes CREATE PROCEDURE to the matching
' ScriptCreazioneParametri fragment, which ends with the owner context and the assembly binding.
' In 3.0.3 @StringaErrore comes second, and in 3.5.0 @SwTestaDirittiEsecuzione comes third, ahead
' of both identifiers.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Scripts for SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica, executed as owner
''' through a method of the LanleRixDatabase assembly.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Sets the type, the name and the 2.5.0 creation version. The name is also used to pick the
	''' assembly method.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' vbCr separates the statements. Execute is granted to SupervisoriLanleRix, and
			' UtentiPublic can only view the definition.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Sql As String

		' Order matters: @SIDMacroOrganizzazione precedes @SIDOrganizzazione, so swapping these
		' lines would change which CLR argument each value reaches.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDMacroOrganizzazione [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Sql As String

		' Produces " CREATE PROCEDURE
		' [dbo].[SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica]   @Ritorno [int]
		' OUTPUT," followed by the two identifiers and the WITH clause.
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Sql As String

		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDMacroOrganizzazione [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_3_0_0() As String
		Dim Sql As String

		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
		Dim Sql As String

		' The error string holds up to 4000 characters because of its declared length.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SIDMacroOrganizzazione [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_3_0_3() As String
		Dim Sql As String

		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim Sql As String

		' In 3.5.0 the two outputs and the bit flag come before the identifiers, which now sit in
		' positions four and five.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SwTestaDirittiEsecuzione [bit]," & _
			  "   @SIDMacroOrganizzazione [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim Sql As String

		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

		Return Sql
	End Function

End Class
