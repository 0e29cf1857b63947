' Generates the SQL Server text that creates SPQueryRentadorFlag1ComponenteCreaOModifica for each
' schema version, and the text that grants rights on it. Each ScriptServicePack function puts a
' CREATE PROCEDURE header in front of the matching ScriptCreazioneParametri fragment. That
' fragment supplies the parameter list, the owner execution context and the binding to the
' assembly method. The 2.5.9 and 3.0.0 fragments are identical. Version 3.0.3 adds the
' @StringaErrore output and 3.5.0 also adds @SwTestaDirittiEsecuzione, and both new parameters sit
' before the three identifiers.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Builds the scripts for SPQueryRentadorFlag1ComponenteCreaOModifica. The procedure has no
''' T-SQL body and runs the matching LanleRixDatabase method under the owner's context.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag1ComponenteCreaOModifica
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Sets the object type, the procedure name and 2.5.0 as the creation version. The schema
	''' version argument is only handed to the base constructor.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorFlag1ComponenteCreaOModifica"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' vbCr alone splits the statements. Execute goes to SupervisoriLanleRix, while
			' UtentiPublic only gets view definition.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	''' <summary>
	''' The fragment starts with spaces and has no parentheses, because it is appended directly
	''' after the bracketed procedure name. The last parameter has no comma because WITH follows it.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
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

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Sql As String

		' For example, the result begins " CREATE PROCEDURE
		' [dbo].[SPQueryRentadorFlag1ComponenteCreaOModifica]   @Ritorno [int] OUTPUT,
		' @SIDQGFlag1 [uniqueidentifier]," and then continues with the EXTERNAL NAME clause.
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

		' SQL CLR binds procedure parameters to the method signature by position and type. With
		' @StringaErrore in second place, the assembly method must take the error string as its
		' second argument.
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

		' In 3.5.0 the bit flag comes third, after both outputs, so each identifier moves one
		' position later than in 3.0.3.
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

		' The same NomeOggetto names both the procedure and the assembly method in EXTERNAL NAME,
		' so renaming the object also changes which method is bound.
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

		Return Sql
	End Function

End Class
