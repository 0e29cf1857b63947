' Builds the scripts that create SPQueryRentadorFlag1CreaOModifica and grant rights on it. The
' procedure takes an identifier and a description, and it is implemented in the LanleRixDatabase
' assembly. Each ScriptServicePack function places the CREATE header in front of its version's
' parameter fragment, so a change to a parameter list only has to be made in the fragment. Version
' 3.0.3 adds @StringaErrore and 3.5.0 adds @SwTestaDirittiEsecuzione, both ahead of @SIDQGFlag1.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Scripts for SPQueryRentadorFlag1CreaOModifica, a procedure whose body is a LanleRixDatabase
''' assembly method executed as owner.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorFlag1CreaOModifica
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' The name assigned here also ends up in the EXTERNAL NAME clause, so it must equal the
	''' assembly method's name.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorFlag1CreaOModifica"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' vbCr separates the grants. Only SupervisoriLanleRix gets execute in this script.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Sql As String

		' @DescrizioneQGFlag1 is declared as nvarchar(4000), which limits the description to 4000
		' characters. It is the last parameter, so it takes no comma before WITH.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag1 [nvarchar](4000)" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_2_5_9() As String
		Dim Sql As String

		' For example, the result reads " CREATE PROCEDURE
		' [dbo].[SPQueryRentadorFlag1CreaOModifica]   @Ritorno [int] OUTPUT,   @SIDQGFlag1
		' [uniqueidentifier],   @DescrizioneQGFlag1 [nvarchar](4000) WITH EXECUTE AS OWNER AS
		' EXTERNAL NAME ...".
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

		Return Sql
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim Sql As String

		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag1 [nvarchar](4000)" & _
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

		' Compared with 3.0.0, only @StringaErrore is new, and it is inserted second. The matching
		' assembly method must take it in that position.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag1 [nvarchar](4000)" & _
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

		' The 3.5.0 order is two outputs, then the bit flag, then the identifier and the
		' description.
		Sql = "   @Ritorno [int] OUTPUT," & _
			  "   @StringaErrore [nvarchar](4000) OUTPUT," & _
			  "   @SwTestaDirittiEsecuzione [bit]," & _
			  "   @SIDQGFlag1 [uniqueidentifier]," & _
			  "   @DescrizioneQGFlag1 [nvarchar](4000)" & _
			  " WITH EXECUTE AS OWNER" & _
			  " AS" & _
			  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"

		Return Sql
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim Sql As String

		' The fragment is appended with no separator, so it depends on its own leading spaces.
		Sql = " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

		Return Sql
	End Function

End Class
