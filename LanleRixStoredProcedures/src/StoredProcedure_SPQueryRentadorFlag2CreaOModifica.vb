' Generates the creation and grant scripts for SPQueryRentadorFlag2CreaOModifica, which takes
' @SIDQGFlag2 and a description @DescrizioneQGFlag2 and runs a LanleRixDatabase method. Each
' version's ScriptServicePack function calls the ScriptCreazioneParametri function of the same
' version and prefixes it with CREATE PROCEDURE. Versions 2.5.9 and 3.0.0 share a list. Version
' 3.0.3 adds the error-string output and 3.5.0 adds the execution-rights bit, both before the
' identifier.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Scripts for SPQueryRentadorFlag2CreaOModifica, a procedure bound to a method of the
''' LanleRixDatabase assembly and run with owner rights.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag2CreaOModifica
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' The procedure name set here is reused in both the CREATE header and the EXTERNAL NAME
	''' clause.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorFlag2CreaOModifica"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' The statements are joined by a bare carriage return. Only SupervisoriLanleRix
			' receives execute in this script.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Sql As String

		' The description is declared as nvarchar(4000), which caps it at 4000 characters. Being
		' the last parameter, it has no comma before WITH.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag2 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag2 [nvarchar](4000)" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Sql As String

		' Produces " CREATE PROCEDURE [dbo].[SPQueryRentadorFlag2CreaOModifica]   @Ritorno [int]
		' OUTPUT,   @SIDQGFlag2 [uniqueidentifier],   @DescrizioneQGFlag2 [nvarchar](4000)"
		' followed by the clauses after it.
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Sql As String

		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag2 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag2 [nvarchar](4000)" & _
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

		' Both outputs come first. A CLR method bound positionally must therefore take the int and
		' then the string before the identifier.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SIDQGFlag2 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag2 [nvarchar](4000)" & _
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

		' Adding a parameter here also requires the assembly method to change to match, or the
		' CREATE will not bind.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SwTestaDirittiEsecuzione [bit]," & _
			  "   @SIDQGFlag2 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag2 [nvarchar](4000)" & _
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
