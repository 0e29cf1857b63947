' Defines SQL Server scalar functions as classes derived from ElementoDatabaseGenerico, each
' function bound to a method of the CLR assembly LanleRixDatabase. Each constructor passes the
' schema version to the base class, then sets the inherited object type, name and creation
' version. For each schema version it supports, a class pairs a ScriptCreazioneParametri method
' with a ScriptServicePack method. The first returns the parameter list, the return type, the
' execution context and the EXTERNAL NAME binding; the second puts CREATE FUNCTION [dbo].[name] in
' front of that text. ScriptGrant returns two statements that give the UtentiPublic principal
' metadata visibility and execute rights on the created function.
#Region "Unita Organizzativa"

Public Class Function_FNDateOpen
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' The base constructor runs first with the schema version. The three assignments then replace
    ''' whatever the base constructor put in the same inherited fields.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNDateOpen"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub


    ''' <summary>
    ''' Builds two GRANT statements joined by vbCr, a lone carriage return with no line feed, so one
    ''' string carries both statements. For this class it yields "grant view definition on
    ''' [dbo].[FNDateOpen] to [" followed by UtentiPublic and "]", then the execute grant on the
    ''' same object.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ' View definition lets the principal read the function's metadata; it does not by
            ' itself allow calling the function.
            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            
            ' Execute is what lets callers invoke the scalar function. Because the definition says
            ' EXECUTE AS OWNER, the body then runs under the owner's context, not the caller's.
            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property


    ''' <summary>
    ''' SQL Server binds these parameters to the assembly method by position and type, not by
    ''' name. The order and types here must match the method's signature: uniqueidentifier to
    ''' SqlGuid and datetime to SqlDateTime. The method is found through EXTERNAL NAME as
    ''' assembly LanleRixDatabase, class LanleRix.Database.UserDefinedFunctions, method
    ''' NomeOggetto. That assembly must already exist in the database when this CREATE runs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Every fragment after the first starts with a space, because & inserts none. Without it,
        ' "AS" and "EXTERNAL" would merge into one token and the CREATE would not parse. The text
        ' begins at the opening parenthesis so it can be appended straight after the bracketed
        ' function name.
        Return "(@SIDOrganizzazione [uniqueidentifier]," & _
               " @SIDContratto [uniqueidentifier]," & _
               " @SIDCopertura [uniqueidentifier]," & _
               " @SIDPriorità [uniqueidentifier]," & _
               " @SIDHardware [uniqueidentifier]," & _
               " @DataApertura [datetime])" & _
               " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_2_5_9
    End Function


    ''' <summary>
    ''' Produces text identical to the 2_5_9 signature, so the CLR method keeps the same six
    ''' positional parameters in both versions. Editing one copy without the other makes the two
    ''' versions bind different signatures.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "(@SIDOrganizzazione [uniqueidentifier]," & _
               " @SIDContratto [uniqueidentifier]," & _
               " @SIDCopertura [uniqueidentifier]," & _
               " @SIDPriorità [uniqueidentifier]," & _
               " @SIDHardware [uniqueidentifier]," & _
               " @DataApertura [datetime])" & _
               " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    ''' <summary>
    ''' Same pattern as the 2_5_9 pair, but it reads this version's own parameter text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_0_0
    End Function

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDFornitore [uniqueidentifier]," & _
                  "    @SIDContratto [uniqueidentifier]," & _
                  "    @SIDCopertura [uniqueidentifier]," & _
                  "    @SIDPriorità [uniqueidentifier]," & _
                  "    @DataApertura [datetime])" & _
                  " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

Public Class Function_FNDateFixLimit
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Records creation version 2.5.0, the same as FNDateOpen, and the name "FNDateFixLimit" that
    ''' every script in this class embeds.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNDateFixLimit"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub


    ''' <summary>
    ''' Same two grants as FNDateOpen; only the bracketed object name differs.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            
            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "(@SIDOrganizzazione [uniqueidentifier]," & _
               " @AnnoRiferimento [smallint]," & _
               " @NumeroChiamata [int]," & _
               " @SIDContratto [uniqueidentifier]," & _
               " @SIDCopertura [uniqueidentifier]," & _
               " @SIDPriorità [uniqueidentifier]," & _
               " @SIDHardware [uniqueidentifier]," & _
               " @DataApertura [datetime])" & _
               " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + Me.NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_2_5_9
    End Function

    ''' <summary>
    ''' Identical to the 2_5_9 text, so both versions bind the same eight-parameter method.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "(@SIDOrganizzazione [uniqueidentifier]," & _
               " @AnnoRiferimento [smallint]," & _
               " @NumeroChiamata [int]," & _
               " @SIDContratto [uniqueidentifier]," & _
               " @SIDCopertura [uniqueidentifier]," & _
               " @SIDPriorità [uniqueidentifier]," & _
               " @SIDHardware [uniqueidentifier]," & _
               " @DataApertura [datetime])" & _
               " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + Me.NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_0_0
    End Function

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDTipoChiamata [uniqueidentifier]," & _
                  "    @AnnoRiferimento [smallint]," & _
                  "    @NumeroChiamata [int]," & _
                  "    @SIDFornitore [uniqueidentifier]," & _
                  "    @SIDContratto [uniqueidentifier]," & _
                  "    @SIDCopertura [uniqueidentifier]," & _
                  "    @SIDPriorità [uniqueidentifier]," & _
                  "    @DataApertura [datetime])" & _
                  " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    ''' <summary>
    ''' Emits the nine-parameter CREATE; the 2_5_9 and 3_0_0 pairs each emit the eight-parameter
    ''' form.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsTicketSharedWithMe. It is created at 3.5.0, so it overrides only the 3_5_0 script
''' pair.
''' </summary>
Public Class Function_FNIsTicketSharedWithMe
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsTicketSharedWithMe"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    ''' <summary>
    ''' Grants view definition and execute on FNIsTicketSharedWithMe to UtentiPublic, joined by a
    ''' carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            
            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDTipoChiamata [uniqueidentifier]," & _
                  "    @AnnoRiferimento [smallint]," & _
                  "    @NumeroChiamata [int])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    ''' <summary>
    ''' Emits the CREATE for the four-parameter, bit-returning form.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNOperatorDescription, created at 3.5.0, the only function here whose result is
''' nvarchar(4000) built from support-group and operator keys.
''' </summary>
Public Class Function_FNOperatorDescription
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNOperatorDescription"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
                  "    @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
                  "    @SIDGruppoSupporto [uniqueidentifier]," & _
                  "    @SIDOperatoreNT [varbinary](85))" & _
                  " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    ''' <summary>
    ''' Emits the CREATE for the five-parameter description function.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsSupportGroupManager, created at 3.5.0 with a single script pair.
''' </summary>
Public Class Function_FNIsSupportGroupManager
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsSupportGroupManager"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
                  "    @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
                  "    @SIDGruppoSupporto [uniqueidentifier]," & _
                  "    @SIDOperatore [uniqueidentifier])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsSupportGroupMember, created at 3.0.2, so it has a 3_0_2 script pair and a 3_5_0
''' pair.
''' </summary>
Public Class Function_FNIsSupportGroupMember
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsSupportGroupMember"
        ' 3.0.2 is the only creation version in this group other than 2.5.0 and 3.5.0.
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," & _
               " @SIDGruppoSupporto [uniqueidentifier])" & _
               " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS" & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_0_2
    End Function

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDTipoGruppoSupporto1 [uniqueidentifier]," & _
                  "    @SIDTipoGruppoSupporto2 [uniqueidentifier]," & _
                  "    @SIDGruppoSupporto [uniqueidentifier]," & _
                  "    @SIDOperatoreNT [varbinary](85))" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNTicketTypeCode, created at 3.5.0.
''' </summary>
Public Class Function_FNTicketTypeCode
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTicketTypeCode"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDTipoChiamata [uniqueidentifier])" & _
                  " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsAPublicEnterpriseService, the first of three enterprise-service checks created at
''' 3.5.0.
''' </summary>
Public Class Function_FNIsAPublicEnterpriseService
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsAPublicEnterpriseService"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    ''' <summary>
    ''' The fragment ends with "AS " and the next one begins with a space, so two spaces come before
    ''' EXTERNAL NAME. T-SQL treats them the same as one.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDServizioEnterprise [uniqueidentifier])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsAnEnterpriseServiceIOwn, created at 3.5.0.
''' </summary>
Public Class Function_FNIsAnEnterpriseServiceIOwn
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsAnEnterpriseServiceIOwn"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    ''' <summary>
    ''' Same two uniqueidentifier parameters and bit result as FNIsAPublicEnterpriseService. Only
    ''' NomeOggetto changes which assembly method the EXTERNAL NAME clause binds.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDServizioEnterprise [uniqueidentifier])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsAnEnterpriseServiceImConnectedWith, created at 3.5.0.
''' </summary>
Public Class Function_FNIsAnEnterpriseServiceImConnectedWith
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsAnEnterpriseServiceImConnectedWith"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDServizioEnterprise [uniqueidentifier])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares the first of three group-of-services checks, all created at 3.5.0.
''' </summary>
Public Class Function_FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        ' At 67 characters, this name stays within SQL Server's 128-character identifier limit,
        ' which applies to the function name and to the method name in EXTERNAL NAME alike.
        Me.NomeOggetto_inherited = "FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDGruppoDiServizi [uniqueidentifier])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceIOwn, created at 3.5.0.
''' </summary>
Public Class Function_FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceIOwn
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceIOwn"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    ''' <summary>
    ''' Parameter list and bit result are identical to the other two group-of-services functions.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDGruppoDiServizi [uniqueidentifier])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith, created at 3.5.0.
''' </summary>
Public Class Function_FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get

            Dim ScriptPermessi As String

            ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

            Return ScriptPermessi

        End Get
    End Property

#Region "Version 3.5.0"

    ''' <summary>
    ''' Same two keys as its two siblings; the CLR method must accept two SqlGuid arguments and
    ''' return SqlBoolean.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDGruppoDiServizi [uniqueidentifier])" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class

''' <summary>
''' Declares FNTicketContactDomainUser, created at 3.5.0.
''' </summary>
Public Class Function_FNTicketContactDomainUser
Inherits ElementoDatabaseGenerico


Public Sub New(ByVal VersioneSchema As Version)
MyBase.New(VersioneSchema)

Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
Me.NomeOggetto_inherited = "FNTicketContactDomainUser"
Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

End Sub


Public Overrides ReadOnly Property ScriptGrant As String
Get

Dim ScriptPermessi As String

ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

Return ScriptPermessi

End Get
End Property

#Region "Version 3.5.0"

Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
' Returns varbinary(max), so the CLR result must be a binary type such as SqlBytes or SqlBinary
' and is not capped at 8000 bytes. Its four parameters are the same as those of
' FNIsTicketSharedWithMe.
Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
	  "    @SIDTipoChiamata [uniqueidentifier]," & _
	  "    @AnnoRiferimento [smallint]," & _
	  "    @NumeroChiamata [int])" & _
	  " RETURNS [varbinary](max) WITH EXECUTE AS OWNER" & _
	  " AS " & _
	  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
End Function

Public Overrides Function ScriptServicePack_3_5_0() As String
Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
End Function

#End Region

End Class

''' <summary>
''' Declares FNTicketContactImage, created at 3.5.0.
''' </summary>
Public Class Function_FNTicketContactImage
Inherits ElementoDatabaseGenerico


Public Sub New(ByVal VersioneSchema As Version)
MyBase.New(VersioneSchema)

Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
Me.NomeOggetto_inherited = "FNTicketContactImage"
Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

End Sub


Public Overrides ReadOnly Property ScriptGrant As String
Get

Dim ScriptPermessi As String

ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

Return ScriptPermessi

End Get
End Property

#Region "Version 3.5.0"

Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
' Same parameters and varbinary(max) result as FNTicketContactDomainUser; only NomeOggetto, and
' with it the bound method, differs.
Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
	  "    @SIDTipoChiamata [uniqueidentifier]," & _
	  "    @AnnoRiferimento [smallint]," & _
	  "    @NumeroChiamata [int])" & _
	  " RETURNS [varbinary](max) WITH EXECUTE AS OWNER" & _
	  " AS " & _
	  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
End Function

Public Overrides Function ScriptServicePack_3_5_0() As String
Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
End Function

#End Region

End Class

''' <summary>
''' Declares FNWorkstationImage, created at 3.5.0.
''' </summary>
Public Class Function_FNWorkstationImage
Inherits ElementoDatabaseGenerico


Public Sub New(ByVal VersioneSchema As Version)
MyBase.New(VersioneSchema)

Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
Me.NomeOggetto_inherited = "FNWorkstationImage"
Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

End Sub


Public Overrides ReadOnly Property ScriptGrant As String
Get

Dim ScriptPermessi As String

ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

Return ScriptPermessi

End Get
End Property

#Region "Version 3.5.0"

Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
' Takes @SIDPostazione in place of the four ticket keys and also returns varbinary(max).
Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
	  "    @SIDPostazione [uniqueidentifier])" & _
	  " RETURNS [varbinary](max) WITH EXECUTE AS OWNER" & _
	  " AS " & _
	  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
End Function

Public Overrides Function ScriptServicePack_3_5_0() As String
Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
End Function

#End Region

End Class

''' <summary>
''' Declares FNUserDescriptionFromLogin, created at 3.5.0.
''' </summary>
Public Class Function_FNUserDescriptionFromLogin
Inherits ElementoDatabaseGenerico


Public Sub New(ByVal VersioneSchema As Version)
MyBase.New(VersioneSchema)

Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
Me.NomeOggetto_inherited = "FNUserDescriptionFromLogin"
Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

End Sub


Public Overrides ReadOnly Property ScriptGrant As String
Get

Dim ScriptPermessi As String

ScriptPermessi = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

ScriptPermessi = ScriptPermessi & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]"

Return ScriptPermessi

End Get
End Property

#Region "Version 3.5.0"

Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
' @LoginUtente is nvarchar(100), so a longer caller string is cut to 100 characters by the
' implicit parameter conversion before the method sees it. The nvarchar(max) result can come back
' as SqlString or SqlChars.
Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
	  "    @LoginUtente [nvarchar](100))" & _
	  " RETURNS [nvarchar](max) WITH EXECUTE AS OWNER" & _
	  " AS " & _
	  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" + NomeOggetto + "]"
End Function

Public Overrides Function ScriptServicePack_3_5_0() As String
' Emits the CREATE for the login-based description function.
Return " CREATE FUNCTION [dbo].[" + NomeOggetto + "]" + Me.ScriptCreazioneParametri_3_5_0
End Function

#End Region

End Class

#End Region
