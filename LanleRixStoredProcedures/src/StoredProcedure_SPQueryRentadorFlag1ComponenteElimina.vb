' Returns the creation and permission scripts for SPQueryRentadorFlag1ComponenteElimina, which
' takes the same three identifiers as the CreaOModifica counterpart: @SIDQGFlag1,
' @SIDOrganizzazione and @SIDFlag1. ScriptGrant returns its grants apart from any CREATE text. The
' parameter list grows by version: 3.0.3 inserts @StringaErrore after @Ritorno, and 3.5.0 adds
' @SwTestaDirittiEsecuzione after those two outputs.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Script source for the procedure SPQueryRentadorFlag1ComponenteElimina. Its body is a method
''' of the LanleRixDatabase assembly, and each schema version has a matching pair of
''' parameter-list and CREATE functions.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag1ComponenteElimina
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Records the procedure name used by every script below, and 2.5.0 as the version in which the
	''' object first appears.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorFlag1ComponenteElimina"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' The returned text holds two statements separated only by vbCr. UtentiPublic receives
			' view definition and nothing more, and execute goes to SupervisoriLanleRix.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Sql As String

		' The leading spaces on each piece keep the tokens apart once everything is concatenated
		' after the header. The bracketed method name must match a method of that class in the
		' assembly.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]," & _
			  "   @SIDFlag1 [uniqueidentifier]" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Sql As String

		' Produces " CREATE PROCEDURE [dbo].[SPQueryRentadorFlag1ComponenteElimina]" directly
		' followed by "   @Ritorno [int] OUTPUT," and the rest of the 2.5.9 fragment.
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Sql As String

		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]," & _
			  "   @SIDFlag1 [uniqueidentifier]" & _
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

		' Because binding is positional, the assembly method for 3.0.3 must accept the int output,
		' then the nvarchar output, then the three identifiers, in that order.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]," & _
			  "   @SIDFlag1 [uniqueidentifier]" & _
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

		' The error text is limited to 4000 characters by its declared type.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SwTestaDirittiEsecuzione [bit]," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @SIDOrganizzazione [uniqueidentifier]," & _
			  "   @SIDFlag1 [uniqueidentifier]" & _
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
