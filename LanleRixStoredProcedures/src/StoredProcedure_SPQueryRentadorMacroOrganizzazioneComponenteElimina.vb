' Produces the creation and permission scripts for
' SPQueryRentadorMacroOrganizzazioneComponenteElimina. Its parameter lists are identical to those
' of the matching CreaOModifica procedure, and only the bound method name differs. Each
' ScriptServicePack function concatenates the CREATE header with the fragment of its own version.
' Fragments 2.5.9 and 3.0.0 are equal, while 3.0.3 and 3.5.0 insert @StringaErrore and then
' @SwTestaDirittiEsecuzione before the identifiers.
Imports System
Imports System.Data.SqlClient

''' <summary>
''' Scripts for SPQueryRentadorMacroOrganizzazioneComponenteElimina. It takes the
''' macro-organization identifier and the organization identifier, and it is bound to the
''' LanleRixDatabase assembly.
''' </summary>
Public Class StoredProcedure_SPQueryRentadorMacroOrganizzazioneComponenteElimina
	Inherits ElementoDatabaseGenerico

	''' <summary>
	''' The name set here determines both the dbo procedure name and the assembly method it calls.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		MyBase.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
		MyBase.NomeOggetto_inherited = "SPQueryRentadorMacroOrganizzazioneComponenteElimina"
		MyBase.VersioneDiCreazione_inherited = New Version("2.5.0")
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim Sql As String

			' Two statements are separated only by vbCr. UtentiPublic gets view definition alone,
			' and execute is granted to SupervisoriLanleRix.
			Sql = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
			Sql = Sql & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"

			Return Sql
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim Sql As String

		' There are no parentheses around the list, and the final parameter takes no comma because
		' WITH follows.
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

		' For example, the result begins " CREATE PROCEDURE
		' [dbo].[SPQueryRentadorMacroOrganizzazioneComponenteElimina]   @Ritorno [int] OUTPUT,".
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

		' Binding is positional, so the CLR method for 3.0.3 must take the int output, the string
		' output, then both identifiers.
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

		' The bit flag moves the identifiers to fourth and fifth position in this version.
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
