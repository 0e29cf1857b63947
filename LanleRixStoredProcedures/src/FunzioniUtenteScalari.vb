' Builds the SQL Server statements that register scalar user functions implemented in the CLR
' assembly LanleRixDatabase, one class per function, each deriving from ElementoDatabaseGenerico.
' Every constructor passes the schema version to the base class, then records the object kind
' FUNZIONE, the SQL name and the schema version in which the function first appears. For each
' schema version a class overrides, ScriptServicePack_x prepends "CREATE FUNCTION [dbo].[name]" to
' the text from the matching ScriptCreazioneParametri_x. That text supplies the parameter list,
' the return type, EXECUTE AS OWNER and the EXTERNAL NAME binding. ScriptGrant separately yields
' the permission statements for the principal held in FunzioniComuni35.UtentiPublic.
Imports System


''' <summary>
''' Wraps FNIsLocalAdmin, a function that returns bit and takes an organisation GUID, a hardware
''' GUID, a domain name and a user name. Its creation version is 3.5.0, and only the 3.5.0 pair of
''' script methods is overridden here.
''' </summary>
Public Class Function_FNIsLocalAdmin
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' MyBase.New runs before the three assignments below, so any base-constructor logic that read
    ''' the inherited fields would still see their default values.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        ' NomeOggetto is spliced into the CREATE header, both GRANT statements and the method part
        ' of EXTERNAL NAME, so it must equal the CLR method name exactly; changing it renames all
        ' of them together.
        NomeOggetto_inherited = "FNIsLocalAdmin"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Joins two statements with vbCr, a carriage return with no line feed. The first grants view
    ''' definition, which exposes the function's metadata; the second grants execute. Both target
    ''' the bracketed value of FunzioniComuni35.UtentiPublic.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        ' EXECUTE AS OWNER runs the method under the function owner's identity, not the
        ' caller's. The external name is assembly LanleRixDatabase, class
        ' LanleRix.Database.UserDefinedFunctions, method NomeOggetto.
        Return _
            "   (@SIDOrganizzazione [uniqueidentifier]," & _
            "    @SIDHardware [uniqueidentifier]," & _
            "    @NomeDominio [nchar](15)," & _
            "    @NomeUtente [nchar](20))" & _
            " RETURNS [bit] WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Wraps FNIsGlobalAdmin, which has the same shape as FNIsLocalAdmin but no hardware GUID: it takes
''' organisation, domain and user and returns bit. Its creation version is also 3.5.0.
''' </summary>
Public Class Function_FNIsGlobalAdmin
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNIsGlobalAdmin"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' The grant pair is the same in every class of this file, but each class overrides ScriptGrant
    ''' on its own. A change to the principal or to the permissions must therefore be repeated in
    ''' each class.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    ''' <summary>
    ''' The parameter order here is the order SQL callers must pass arguments in. SQL Server binds
    ''' the parameters to the CLR method's signature, so adding or retyping a parameter means
    ''' changing both this text and that method.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
            "   (@SIDOrganizzazione [uniqueidentifier]," & _
            "    @NomeDominio [nchar](15)," & _
            "    @NomeUtente [nchar](20))" & _
            " RETURNS [bit] WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The result depends only on NomeOggetto and the parameter text above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class


''' <summary>
''' Wraps FNOggettoHardwareConIPAddress, which takes an organisation GUID, a hardware GUID and an IP
''' address held as nchar(40) text, and returns bit. Its creation version is 3.5.0.
''' </summary>
Public Class Function_FNOggettoHardwareConIPAddress
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNOggettoHardwareConIPAddress"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Here " AS " carries a trailing space, which gives a double space before EXTERNAL NAME. T-SQL
    ''' ignores the extra whitespace, so the statement behaves the same as in the classes above.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
            "   (@SIDOrganizzazione [uniqueidentifier]," & _
            "    @SIDHardware [uniqueidentifier]," & _
            "    @IPAddress [nchar](40))" & _
            " RETURNS [bit] WITH EXECUTE AS OWNER" & _
            " AS " & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Wraps FNCurrentSIDToFirstSIDPostazione, which takes only the organisation GUID and returns a
''' uniqueidentifier rather than bit. Its creation version is 3.5.0.
''' </summary>
Public Class Function_FNCurrentSIDToFirstSIDPostazione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNCurrentSIDToFirstSIDPostazione"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
            "   (@SIDOrganizzazione [uniqueidentifier])" & _
            " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
            " AS " & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Wraps FNWindowsSIDToFirstSIDPostazione, which takes the organisation GUID and a binary SID and
''' returns a uniqueidentifier. Its creation version is 3.5.0.
''' </summary>
Public Class Function_FNWindowsSIDToFirstSIDPostazione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNWindowsSIDToFirstSIDPostazione"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    ''' <summary>
    ''' varbinary(85) is the width SQL Server itself uses for login SIDs (SUSER_SID returns
    ''' varbinary(85)), so a SID obtained from the server fits without truncation.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
            "   (@SIDOrganizzazione [uniqueidentifier]," & _
            "    @SIDUtente [varbinary](85))" & _
            " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
            " AS " & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Wraps FNServicePackBuildVersion, a parameterless function returning smallint. Its creation
''' version is 3.0.3, and it overrides the 3.0.3 and 3.5.0 pairs, which produce identical text.
''' </summary>
Public Class Function_FNServicePackBuildVersion
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNServicePackBuildVersion"
        VersioneDiCreazione_inherited = New Version(3, 0, 3)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    ''' <summary>
    ''' The empty "()" is still needed because CREATE FUNCTION requires parentheses even without
    ''' parameters. The smallint return limits the value to the range -32768 to 32767.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

    ''' <summary>
    ''' This is a separate override whose text equals ScriptCreazioneParametri_3_0_3; editing one
    ''' leaves the other unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Wraps FNServicePackVersion, a parameterless function returning smallint with creation version
''' 2.5.0. It overrides the 2.5.9, 3.0.0 and 3.5.0 pairs, and all three return the same definition.
''' </summary>
Public Class Function_FNServicePackVersion
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNServicePackVersion"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    ''' <summary>
    ''' Each versioned override carries its own full copy of the definition, so a change meant for
    ''' every version has to be made in all three.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Wraps FNMinorVersion, which has the same layout as FNServicePackVersion: parameterless,
''' returning smallint, creation version 2.5.0, with identical 2.5.9, 3.0.0 and 3.5.0 pairs. Only
''' NomeOggetto differs, and it also selects the CLR method.
''' </summary>
Public Class Function_FNMinorVersion
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNMinorVersion"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Wraps FNMajorVersion, again parameterless with a smallint return and creation version 2.5.0. Its
''' three versioned pairs are identical to those of FNMinorVersion apart from the name.
''' </summary>
Public Class Function_FNMajorVersion
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNMajorVersion"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Wraps FNVersioneMinimaConsole, which is parameterless and returns nvarchar(4000), the largest
''' nvarchar length short of MAX, so its value is text rather than a number. Its creation version is
''' 3.0.0, with identical 3.0.0 and 3.5.0 pairs.
''' </summary>
Public Class Function_FNVersioneMinimaConsole
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNVersioneMinimaConsole"
        VersioneDiCreazione_inherited = New Version(3, 0, 0)
    End Sub

    Public Overloads Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String = "grant view definition on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant execute on [dbo].[" + NomeOggetto + "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As System.String
        Return _
                       " ()" & _
                       " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                       " AS" & _
                       " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' The 3.5.0 CREATE text is character for character the same as the 3.0.0 one, since both wrap
    ''' identical parameter strings.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As System.String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
