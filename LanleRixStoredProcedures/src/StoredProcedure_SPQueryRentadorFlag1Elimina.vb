' Yields SQL Server scripts for SPQueryRentadorFlag1Elimina, whose only input besides the status
' parameters is @SIDQGFlag1. ScriptGrant gives the permission statements, and each
' ScriptServicePack function returns a full CREATE PROCEDURE by calling the parameter fragment of
' the same version. The 2.5.9 and 3.0.0 fragments match. Later versions insert @StringaErrore and
' then @SwTestaDirittiEsecuzione ahead of the identifier, with WITH EXECUTE AS OWNER kept in every
' fragment.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Scripts for SPQueryRentadorFlag1Elimina, bound through EXTERNAL NAME to a method of the
''' LanleRixDatabase assembly.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag1Elimina
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Sets the object type and name, and 2.5.0 as the creation version, on the base class fields.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorFlag1Elimina"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' A carriage return alone ends the first grant. Execute is given to
			' SupervisoriLanleRix, and UtentiPublic only gets view definition.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Sql As String

		' Worked result: "   @Ritorno [int] OUTPUT,   @SIDQGFlag1 [uniqueidentifier] WITH EXECUTE
		' AS OWNER AS EXTERNAL NAME
		' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPQueryRentadorFlag1Elimina]".
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Sql As String

		' There are no parentheses around the list, so the fragment follows the bracketed name
		' directly.
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Sql As String

		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]" & _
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

		' Parameters bind to the CLR method by position, so @SIDQGFlag1 becomes the third argument
		' here.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]" & _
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

		' In 3.5.0 the identifier moves to fourth place, after the flag.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SwTestaDirittiEsecuzione [bit]," & _
			  "   @SIDQGFlag1 [uniqueidentifier]" & _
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
