''' <summary>
''' Builds the T-SQL that creates and grants a set of SQL Server CLR stored procedures, with one
''' class per procedure and each class inheriting ElementoDatabaseGenerico. Each constructor passes
''' the schema version to the base and fills the inherited type, name and creation-version fields.
''' For each schema version, a ScriptCreazioneParametri_x method returns the parameter list, WITH
''' EXECUTE AS OWNER and the EXTERNAL NAME binding, and the matching ScriptServicePack_x puts "
''' CREATE PROCEDURE [dbo].[name]" in front of it. ScriptGrant returns the GRANT statements, joined
''' by a carriage return. Both the CREATE header and the EXTERNAL NAME read Me.NomeOggetto, so the
''' procedure name and the bound CLR method name come out identical wherever a binding is emitted.
''' </summary>
Public Class StoredProcedure_LX008 : Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Sets the inherited type, name and creation version. Every class in this file uses the same
	''' creation version, 2.5.0; only the name literal and the script overrides tell them apart.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX008"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' Builds two statements on the same object for the same principal,
	''' FunzioniComuni35.UtentiPublic. For LX008 the text reads "grant view definition on
	''' [dbo].[LX008] to [...]", then a carriage return, then "grant execute on [dbo].[LX008] to
	''' [...]".
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			' Chr(13) is a bare carriage return with no line feed, and it is the only separator
			' between the two GRANT statements. Removing it joins the second statement directly
			' onto the closing bracket of the first.
			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return myScript
		End Get
	End Property
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = "	  @Ritorno [int] OUTPUT," & _
		 "	  @Numero [int]" & _
		 " WITH EXECUTE AS OWNER" & _
				 "	AS" & _
		  "	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "	  @Ritorno [int] OUTPUT," & _
		 "	  @Numero [int]" & _
		 " WITH EXECUTE AS OWNER" & _
				 "	AS" & _
		  "	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
		Dim myScript As String
		myScript = "	  @Ritorno [int] OUTPUT," & _
		 "   @StringaErrore [nvarchar](4000) OUTPUT," & _
		 "	  @Numero [int]" & _
		 " WITH EXECUTE AS OWNER" & _
				 "	AS" & _
		  "	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	''' <summary>
	''' Same header as the other versions, but it takes the 3.0.3 parameter text. This gives the
	''' three-parameter signature.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_0_3() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
	End Function
	''' <summary>
	''' Same three parameters, types and order as 3.0.3; only the whitespace differs, with tabs
	''' replaced by spaces. The generated procedure therefore has the same interface as at 3.0.3.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @Ritorno [int] OUTPUT," & _
		 "  @StringaErrore [nvarchar](4000) OUTPUT," & _
		 "  @Numero [int]" & _
		 "  WITH EXECUTE AS OWNER" & _
				 "  AS" & _
		  "  EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
End Class


''' <summary>
''' Describes the CLR procedure LX007. Its parameter list changes shape at 3.0.1: two output ints
''' become two input ints followed by one output int.
''' </summary>
Public Class StoredProcedure_LX007 : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX007"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return myScript
		End Get
	End Property
	''' <summary>
	''' At 2.5.9 and 3.0.0 the procedure takes two int OUTPUT parameters and no inputs.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = "	  @Parametro1 [int] OUTPUT," & _
		 "	  @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "	  @Parametro1 [int] OUTPUT," & _
		 "	  @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	''' <summary>
	''' Appends the 2.5.9 parameter text, not the 3.0.0 text. The two strings are currently
	''' identical, so the output is the same, but an edit made only to
	''' ScriptCreazioneParametri_3_0_0 would not reach this script.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	''' <summary>
	''' Parameters with the I_ prefix carry no OUTPUT keyword and those with O_ do, so the list is
	''' two inputs then one output. The CLR method must take them in this order.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = "   @I_P1 [int]," & _
		 "   @I_P2 [int]," & _
		 "   @O_P3 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function

	Public Overrides Function ScriptServicePack_3_0_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @I_P01 [int]," & _
			"   @I_P02 [int]," & _
			"   @O_P03 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	''' <summary>
	''' Builds the full 3.5.0 CREATE text from the renamed parameter list.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function

End Class


''' <summary>
''' Describes the CLR procedure LX005. Its parameter lists match LX007's at each version; here each
''' ScriptServicePack appends the parameter text of its own version.
''' </summary>
Public Class StoredProcedure_LX005 : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX005"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' Grants view definition and execute to UtentiPublic, separated by a carriage return, in the
	''' same way as LX008.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return myScript
		End Get
	End Property
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = "	  @Parametro1 [int] OUTPUT," & _
		 "	  @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	''' <summary>
	''' Identical to the 2.5.9 text, so the interface does not change between 2.5.9 and 3.0.0.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "	  @Parametro1 [int] OUTPUT," & _
		 "	  @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	''' <summary>
	''' Replaces the two outputs with two int inputs and a single int output. Callers written
	''' against the 3.0.0 shape need changing once this script has been applied.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = "   @I_P1 [int]," & _
			"   @I_P2 [int]," & _
			"   @O_P3 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function

	Public Overrides Function ScriptServicePack_3_0_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @I_P01 [int]," & _
			"   @I_P02 [int]," & _
			"   @O_P03 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function

	''' <summary>
	''' Uses the 3.5.0 list, which renames the parameters to I_P01, I_P02 and O_P03 without changing
	''' their types or order.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
End Class


''' <summary>
''' Describes the CLR procedure LX004. Its scripts follow the same version-by-version shape as
''' LX005.
''' </summary>
Public Class StoredProcedure_LX004 : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX004"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return myScript
		End Get
	End Property
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = "	  @Parametro1 [int] OUTPUT," & _
		 "	  @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	''' <summary>
	''' Same text as 2.5.9: two int OUTPUT parameters.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "	  @Parametro1 [int] OUTPUT," & _
		 "	  @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	''' <summary>
	''' Two int inputs, then one int output, bound to the method named after NomeOggetto.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = "   @I_P1 [int]," & _
			"   @I_P2 [int]," & _
			"   @O_P3 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function

	Public Overrides Function ScriptServicePack_3_0_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function
	''' <summary>
	''' Uses the two-digit parameter names; the types and order are unchanged from 3.0.1.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @I_P01 [int]," & _
			"   @I_P02 [int]," & _
			"   @O_P03 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
End Class


''' <summary>
''' Describes the CLR procedure LX003, with the same per-version parameter shapes as LX004 and
''' LX005.
''' </summary>
Public Class StoredProcedure_LX003 : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX003"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return myScript
		End Get
	End Property
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		' Each fragment starts with spaces rather than a tab; T-SQL treats both as whitespace, so
		' the generated procedure is the same either way.
		myScript = "   @Parametro1 [int] OUTPUT," & _
		 "   @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "   @Parametro1 [int] OUTPUT," & _
		 "   @Parametro2 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	''' <summary>
	''' At 3.0.1 the procedure switches to two inputs and one output.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = "   @I_P1 [int]," & _
			"   @I_P2 [int]," & _
			"   @O_P3 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @I_P01 [int]," & _
			"   @I_P02 [int]," & _
			"   @O_P03 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	''' <summary>
	''' Builds the 3.5.0 CREATE text from the two-digit parameter list.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
End Class


''' <summary>
''' Describes the CLR procedure LX002. Execute goes to the three LanleRix roles instead of
''' UtentiPublic, while view definition still goes to UtentiPublic.
''' </summary>
Public Class StoredProcedure_LX002 : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX002"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' The execute grant names three principals in one GRANT statement, separated by commas.
	''' Another role would go inside the same statement, after another comma and in brackets.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
			Return myScript
		End Get
	End Property
	''' <summary>
	''' Six parameters, all OUTPUT: two ints, an nvarchar(4000), then three ints. The bound CLR
	''' method must match this order, including the string in third place.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = "   @Parametro1 [int] OUTPUT," & _
		  "   @Parametro2 [int] OUTPUT," & _
		  "   @Stringa [nvarchar](4000) OUTPUT," & _
		  "   @Tipo [int] OUTPUT," & _
		  "   @Numero1 [int] OUTPUT," & _
		  "   @Numero2 [int] OUTPUT" & _
		  " WITH EXECUTE AS OWNER" & _
				  " AS" & _
		   " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "   @Parametro1 [int] OUTPUT," & _
		  "   @Parametro2 [int] OUTPUT," & _
		  "   @Stringa [nvarchar](4000) OUTPUT," & _
		  "   @Tipo [int] OUTPUT," & _
		  "   @Numero1 [int] OUTPUT," & _
		  "   @Numero2 [int] OUTPUT" & _
		  " WITH EXECUTE AS OWNER" & _
				  " AS" & _
		   " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	''' <summary>
	''' Two int inputs are added at the front and the six outputs become O_P3 to O_P7. That is only
	''' five outputs, so the CLR method has seven parameters, with the nvarchar output at position
	''' four.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = "   @I_P1 [int]," & _
			"   @I_P2 [int]," & _
			"   @O_P3 [int] OUTPUT," & _
			"   @O_P4 [nvarchar](4000) OUTPUT," & _
			"   @O_P5 [int] OUTPUT," & _
			"   @O_P6 [int] OUTPUT," & _
			"   @O_P7 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_1() As String
		MyBase.ScriptServicePack_3_0_1()

		Dim myVersion = New Version(3, 0, 1)
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @I_P01 [int]," & _
			"   @I_P02 [int]," & _
			"   @O_P03 [int] OUTPUT," & _
			"   @O_P04 [nvarchar](4000) OUTPUT," & _
			"   @O_P05 [int] OUTPUT," & _
			"   @O_P06 [int] OUTPUT," & _
			"   @O_P07 [int] OUTPUT," & _
			"   @O_P08 [datetime] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function

	''' <summary>
	''' Returns the CREATE text built from the eight-parameter 3.5.0 list.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
End Class


''' <summary>
''' Describes the CLR procedure LX001. It takes three int outputs up to 3.0.0, then three int inputs
''' and one int output from 3.0.1.
''' </summary>
Public Class StoredProcedure_LX001 : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX001"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' Grants view definition and execute to UtentiPublic, separated by a carriage return.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			Return myScript
		End Get
	End Property
	''' <summary>
	''' Three int OUTPUT parameters. The same list is repeated for 3.0.0.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = "   @Parametro1 [int] OUTPUT," & _
		 "   @Parametro2 [int] OUTPUT," & _
		 "   @Parametro3 [int] OUTPUT" & _
		 " WITH EXECUTE AS OWNER" & _
				 " AS" & _
		  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "   @Parametro1 [int] OUTPUT," & _
		 "   @Parametro2 [int] OUTPUT," & _
		 "   @Parametro3 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	''' <summary>
	''' Three inputs, I_P1 to I_P3, followed by one output, O_P4. Reordering these lines changes the
	''' signature the CLR method must match.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = "   @I_P1 [int]," & _
			"   @I_P2 [int]," & _
			"   @I_P3 [int]," & _
			"   @O_P4 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function
	''' <summary>
	''' Same types and order as 3.0.1, renamed with two-digit numbers.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @I_P01 [int]," & _
			"   @I_P02 [int]," & _
			"   @I_P03 [int]," & _
			"   @O_P04 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
End Class


''' <summary>
''' Describes the CLR procedure LX000. Unlike the others, it binds to assembly LanleRixAttivazione
''' and class LanleRixKey rather than LanleRixDatabase.
''' </summary>
Public Class StoredProcedure_LX000 : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "LX000"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' Returns only the view-definition grant, with no execute grant. The text still ends with
	''' Chr(13) even though no second statement follows it.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			Return myScript
		End Get
	End Property
	''' <summary>
	''' Nine parameters that mix inputs and outputs, including a varbinary(8000) input and
	''' nvarchar(4000) input and output. The binding targets class LanleRixKey in assembly
	''' LanleRixAttivazione, not the LanleRixDatabase class used by the other LX procedures.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = "   @P1 [int]," & _
		"   @P2 [int] OUTPUT," & _
		"   @P3 [int] OUTPUT," & _
			"   @P4 [varbinary](8000)," & _
			"   @P5 [nvarchar](4000)," & _
			"   @P6 [nvarchar](4000) OUTPUT," & _
			"   @P7 [int] OUTPUT," & _
			"   @P8 [int] OUTPUT," & _
			"   @P9 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixAttivazione].[LanleRixKey].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	''' <summary>
	''' Same nine parameters and binding as 2.5.9, so the interface does not change at 3.0.0.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = "   @P1 [int]," & _
			"   @P2 [int] OUTPUT," & _
			"   @P3 [int] OUTPUT," & _
			"   @P4 [varbinary](8000)," & _
			"   @P5 [nvarchar](4000)," & _
			"   @P6 [nvarchar](4000) OUTPUT," & _
			"   @P7 [int] OUTPUT," & _
			"   @P8 [int] OUTPUT," & _
			"   @P9 [int] OUTPUT" & _
			" WITH EXECUTE AS OWNER" & _
			" AS" & _
			" EXTERNAL NAME [LanleRixAttivazione].[LanleRixKey].[" & Me.NomeOggetto & "]"

		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	''' <summary>
	''' Eleven parameters: three int inputs, one int output, varbinary, two nvarchar inputs, an
	''' nvarchar output, then three int outputs. This is a reordering of the 2.5.9 list, not an
	''' extension of it, so the CLR method signature must change to match.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = "   @I_P1 [int]," & _
						"   @I_P2 [int]," & _
						"   @I_P3 [int]," & _
						"   @O_P4 [int] OUTPUT," & _
						"   @I_P5 [varbinary](8000)," & _
						"   @I_P6 [nvarchar](4000)," & _
						"   @I_P7 [nvarchar](4000)," & _
						"   @O_P8 [nvarchar](4000) OUTPUT," & _
						"   @O_P9 [int] OUTPUT," & _
						"   @O_P10 [int] OUTPUT," & _
						"   @O_P11 [int] OUTPUT" & _
						" WITH EXECUTE AS OWNER" & _
						" AS" & _
						" EXTERNAL NAME [LanleRixAttivazione].[LanleRixKey].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function

	Public Overrides Function ScriptServicePack_3_0_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = "   @I_P01 [int]," & _
						"   @I_P02 [int]," & _
						"   @I_P03 [int]," & _
						"   @O_P04 [int] OUTPUT," & _
						"   @I_P05 [varbinary](8000)," & _
						"   @I_P06 [nvarchar](4000)," & _
						"   @I_P07 [nvarchar](4000)," & _
						"   @O_P08 [nvarchar](4000) OUTPUT," & _
						"   @O_P09 [int] OUTPUT," & _
						"   @O_P10 [int] OUTPUT," & _
						"   @O_P11 [int] OUTPUT," & _
						"   @O_P12 [datetime] OUTPUT" & _
						" WITH EXECUTE AS OWNER" & _
						" AS" & _
						" EXTERNAL NAME [LanleRixAttivazione].[LanleRixKey].[" & Me.NomeOggetto & "]"
		Return myScript
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
End Class

''' <summary>
''' Describes the procedure SPGenerica. Execute goes to the three LanleRix roles, as for LX002. It
''' also overrides the 3.0.2, 3.0.3 and 3.5.1 scripts, which the LX procedures in this file do
''' not.
''' </summary>
Public Class StoredProcedure_SPGenerica : Inherits ElementoDatabaseGenerico

	''' <summary>
	''' Sets the name SPGenerica. Every script below reads that name through NomeOggetto.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
		Me.NomeOggetto_inherited = "SPGenerica"
		Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
	End Sub

	''' <summary>
	''' Same shape as LX002's grant: view definition to UtentiPublic, then execute to the three
	''' LanleRix roles in one statement.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant As String
		Get
			Dim myScript As String

			myScript = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
			myScript = myScript & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
			Return myScript
		End Get
	End Property

	''' <summary>
	''' Returns an empty string, so ScriptServicePack_2_5_9 yields just " CREATE PROCEDURE
	''' [dbo].[SPGenerica]". There is no parameter list, no WITH clause and no EXTERNAL NAME.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
		Dim myScript As String
		myScript = ""
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_2_5_9() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
		Dim myScript As String
		myScript = ""
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
		Dim myScript As String
		myScript = ""
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1
	End Function
	''' <summary>
	''' Also empty. The 3.0.2 script is built only in this class, by the same prefix-plus-parameters
	''' pattern as the other versions.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
		Dim myScript As String
		myScript = ""
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_2() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_2
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
		Dim myScript As String
		myScript = ""
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_0_3() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
	End Function
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim myScript As String
		myScript = ""
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
	End Function
	''' <summary>
	''' Empty as well. ScriptServicePack_3_5_1 therefore returns the same header-only text as every
	''' other version of this class.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_1() As String
		Dim myScript As String
		myScript = ""
		Return myScript
	End Function
	Public Overrides Function ScriptServicePack_3_5_1() As String
		Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_1
	End Function
End Class
