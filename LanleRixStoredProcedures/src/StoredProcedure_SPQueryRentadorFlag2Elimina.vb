' Returns scripts for SPQueryRentadorFlag2Elimina, keyed by the single identifier @SIDQGFlag2.
' ScriptGrant supplies permissions, and each ScriptServicePack function glues the CREATE header to
' the parameter fragment of its own version. Fragments 2.5.9 and 3.0.0 are the same. Version 3.0.3
' puts @StringaErrore second, and 3.5.0 puts @SwTestaDirittiEsecuzione third, pushing the
' identifier to the end.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Scripts for SPQueryRentadorFlag2Elimina. It takes one identifier and is implemented by the
''' LanleRixDatabase assembly.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag2Elimina
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Records the procedure name and the 2.5.0 creation version on the base class.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorFlag2Elimina"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' Grants are separated by vbCr only. UtentiPublic may view the definition, and
			' execute goes to SupervisoriLanleRix.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Sql As String

		' Worked result: "   @Ritorno [int] OUTPUT,   @SIDQGFlag2 [uniqueidentifier] WITH EXECUTE
		' AS OWNER AS EXTERNAL NAME
		' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPQueryRentadorFlag2Elimina]".
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag2 [uniqueidentifier]" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Sql As String

		' The leading space before CREATE and the leading spaces of the fragment keep the words
		' separated, because there is no explicit separator between them.
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Sql As String

		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag2 [uniqueidentifier]" & _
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

		' From this version on, the bound method must also accept an error-string output as its
		' second argument.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SIDQGFlag2 [uniqueidentifier]" & _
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

		' The identifier is fourth here. Any caller passing arguments by position must follow this
		' order.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SwTestaDirittiEsecuzione [bit]," & _
			  "   @SIDQGFlag2 [uniqueidentifier]" & _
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
