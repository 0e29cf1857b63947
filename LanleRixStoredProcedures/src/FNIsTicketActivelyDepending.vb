''' <summary>
''' Seventeen classes derive from ElementoDatabaseGenerico, and each one builds the T-SQL that
''' creates one SQL CLR scalar function and grants access to it. The function is bound to a method
''' of LanleRix.Database.UserDefinedFunctions in the LanleRixDatabase assembly. Each constructor
''' passes the schema version to the base class, then marks the object as FUNZIONE and records its
''' name and 3.5.0 as its creation version. ScriptServicePack_3_5_0 puts a CREATE FUNCTION header in
''' front of the parameter, return and binding text from ScriptCreazioneParametri_3_5_0. ScriptGrant
''' gives view definition and execute rights to the principal in FunzioniComuni35.UtentiPublic, and
''' that script needs the function to exist already. Every function takes two GUIDs, a smallint year
''' and an int number. Only FNIsProcessingTimeOverlapping adds three more arguments, and results are
''' bit (six functions), int (one) or uniqueidentifier (ten).
''' </summary>
Public Class Function_FNIsTicketActivelyDepending : Inherits ElementoDatabaseGenerico

	''' <summary>
	''' The schema version goes to the base constructor first. Type, name and 3.5.0 creation version
	''' are assigned only after it returns, so these three values are the ones left on the object.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNIsTicketActivelyDepending"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	''' <summary>
	''' Produces two GRANT statements joined by vbCr. With NomeOggetto equal to
	''' FNIsTicketActivelyDepending and principal P, it reads 'grant view definition on
	''' [dbo].[FNIsTicketActivelyDepending] to [P]', a carriage return, then 'grant execute on
	''' [dbo].[FNIsTicketActivelyDepending] to [P]'. Both fail while the function does not exist
	''' yet, so this script runs after the CREATE script.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	''' <summary>
	''' Returns only the tail of the definition, from the parameter list to the EXTERNAL NAME
	''' binding. ScriptServicePack_3_5_0 supplies the CREATE FUNCTION header, and the leading spaces
	''' here keep the list apart from the bracketed name once the two are joined.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' EXTERNAL NAME has the form assembly.class.method, so LanleRixDatabase must already be
           ' registered in the database with a matching method returning a Boolean-compatible type
           ' for [bit]. WITH EXECUTE AS OWNER runs the body under the function owner's rights
           ' rather than the caller's.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' In T-SQL, CREATE FUNCTION must be the first statement of its batch. This text therefore has
	''' to be sent on its own, not joined with the grant script into a single batch.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketEnumerateActiveDependencies : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketEnumerateActiveDependencies"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	''' <summary>
	''' FunzioniComuni35.UtentiPublic is read each time this getter runs. A change to that value
	''' shows up in the next script produced, not only in new instances.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' This is the only [int] result in the file, so the bound method must return a 32-bit
           ' integer type such as Integer or SqlInt32. The four arguments are the same ones the
           ' [bit] functions take.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [int] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' The script is only built here, never executed. A mismatch with the assembly surfaces only
	''' when the caller runs the text against SQL Server.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNIsTicketDepending : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNIsTicketDepending"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	''' <summary>
	''' View definition lets members of the principal read the function's metadata, and execute lets
	''' them call it; the two rights are granted separately.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' The EXTERNAL NAME method is NomeOggetto, so renaming the object requires a method of
           ' the new name in LanleRix.Database.UserDefinedFunctions.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' The header pattern is the same in every class of this file; only the name that NomeOggetto
	''' yields differs.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNIsTicketMissingEvaluation : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNIsTicketMissingEvaluation"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               ' vbCr is a lone carriage return (character 13). SQL Server treats it as
               ' whitespace, so the two GRANTs also run correctly when the text is sent as one
               ' batch.
               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNIsTicketEvaluable : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		' This name also decides the [dbo].[...] target of both grants, so the CREATE and GRANT
		' scripts of one instance refer to the same function.
		Me.NomeOggetto_inherited = "FNIsTicketEvaluable"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' Both GUID parameters are uniqueidentifier, which the bound CLR method receives as
           ' Guid or SqlGuid.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' Calls ScriptCreazioneParametri_3_5_0 through Me, which is overridable. A class deriving from
	''' this one and overriding that method changes the text emitted here.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNIsTicketMissingApproval : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNIsTicketMissingApproval"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' A [bit] result reaches T-SQL as 1, 0 or NULL, so callers must compare it, e.g. WHERE
           ' dbo.FNIsTicketMissingApproval(@o, @t, @a, @n) = 1; a bare call is not a predicate.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' The result is one CREATE statement with no terminator or GO separator, so any batching is
	''' left to the code that runs it.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNIsProcessingTimeOverlapping : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNIsProcessingTimeOverlapping"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	''' <summary>
	''' datetime has a narrower range and coarser precision than .NET DateTime. Values outside its
	''' range cannot be passed, and the fractions arrive rounded to datetime's steps.
	''' </summary>
	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' This is the only signature here with more than the four ticket arguments. It adds a
           ' start and an end datetime plus @SIDOperatoreLavorazione as varbinary(85), the type
           ' SQL Server uses for principal SIDs such as those SUSER_SID returns.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int]," & _
                       "    @DataOraInizio [datetime]," & _
                       "    @DataOraFine [datetime]," & _
                       "    @SIDOperatoreLavorazione [varbinary](85))" & _
                       " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectCentroSubSubCosto : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectCentroSubSubCosto"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' Returns [uniqueidentifier], so the bound method must return Guid or SqlGuid. This is
           ' the first of ten functions in the file with these four arguments and a GUID result.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' Only the header is added here; the parameter and return text comes unchanged from
	''' ScriptCreazioneParametri_3_5_0.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectCentroSubCosto : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectCentroSubCosto"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	''' <summary>
	''' Each class builds its own grant text, so a change to the rights granted has to be repeated
	''' in every class of this file.
	''' </summary>
	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' No RETURNS NULL ON NULL INPUT option is given, so SQL Server calls the CLR method
           ' even when an argument is NULL, and the method must handle that case itself.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectCentroCosto : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		' The object name differs from its two neighbours only in the Sub prefixes. Each name
		' binds a separate CLR method through EXTERNAL NAME.
		Me.NomeOggetto_inherited = "FNTicketObjectCentroCosto"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' The text is identical to the CentroSubCosto and CentroSubSubCosto definitions except
           ' for the bound method name.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectFlag3ServizioEnterprise : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectFlag3ServizioEnterprise"
		' The 3.5.0 creation version matches the _3_5_0 suffix of the script methods overridden
		' below.
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' The leading space before CREATE is harmless whitespace in T-SQL. It lets callers append the
	''' text to other text without adding a separator.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectFlag2ServizioEnterprise : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectFlag2ServizioEnterprise"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               ' The second statement follows the carriage return with no statement terminator.
               ' T-SQL accepts this because terminators are optional between these statements.
               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' Same four arguments and GUID result as the other Flag functions, so one CLR signature
           ' shape serves all six Flag methods.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectFlag1ServizioEnterprise : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectFlag1ServizioEnterprise"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               ' The getter assigns to its own name instead of using Return. VB treats both the
               ' same, so the string built just above is the value returned.
               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' ScriptCreazioneParametri_3_5_0 is called afresh on each call, so the result always reflects
	''' the current NomeOggetto value.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectFlag3Postazione : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectFlag3Postazione"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               ' Both grants target schema dbo explicitly, matching the [dbo] prefix used by the
               ' CREATE script in this class.
               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' EXECUTE AS OWNER fixes the security context for the whole body, so data the CLR
           ' method reads through the context connection is checked against the owner's rights.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectFlag2Postazione : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		' The name literal determines the CLR method bound by this class; Flag2Postazione and
		' Flag3Postazione each bind their own method.
		Me.NomeOggetto_inherited = "FNTicketObjectFlag2Postazione"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' The parameter text carries no defaults, so every call must supply all four arguments.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectFlag1Postazione : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectFlag1Postazione"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               ' Principal and object names are wrapped in square brackets, so names containing
               ' spaces or reserved words still parse.
               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	''' <summary>
	''' The CREATE text for this class differs from the other Flag classes only in the name
	''' NomeOggetto yields.
	''' </summary>
	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class

Public Class Function_FNTicketObjectFlag3Hardware : Inherits ElementoDatabaseGenerico

	''' <summary>
	''' The constructor follows the same order as every class in this file: base call first, then
	''' type, name and creation version.
	''' </summary>
	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNTicketObjectFlag3Hardware"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' The last of the ten GUID-returning definitions. It has the same argument list and the
           ' same NULL handling, since no null-input option is set.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                       "    @SIDTipoChiamata [uniqueidentifier]," & _
                       "    @AnnoRiferimento [smallint]," & _
                       "    @NumeroChiamata [int])" & _
                       " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		' Example with this name: ' CREATE FUNCTION [dbo].[FNTicketObjectFlag3Hardware]
		' (@SIDOrganizzazione [uniqueidentifier], … @NumeroChiamata [int]) RETURNS
		' [uniqueidentifier] WITH EXECUTE AS OWNER AS  EXTERNAL NAME
		' [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[FNTicketObjectFlag3Hardware]'.
		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class
