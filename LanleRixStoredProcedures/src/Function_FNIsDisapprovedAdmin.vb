''' <summary>
''' Each class describes one SQL Server scalar function bound to a CLR method, and supplies the
''' T-SQL a schema installer needs to create it and grant permissions on it. The constructor passes
''' the target schema version to ElementoDatabaseGenerico. It then records the object kind, the
''' function name and the version that introduced the function. Each ScriptCreazioneParametri_x_y_z
''' override returns that version's parameter list, return type, EXECUTE AS OWNER clause and
''' EXTERNAL NAME binding, and the matching ScriptServicePack_x_y_z puts CREATE FUNCTION
''' [dbo].[name] in front of it. ScriptGrant returns GRANT statements for the principal named by
''' FunzioniComuni35.UtentiPublic, and NomeOggetto feeds all three.
''' </summary>
Public Class Function_FNIsDisapprovedAdmin
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' MyBase.New runs before the three assignments below, so while the base constructor executes,
    ''' the object kind, name and creation version still hold whatever values they had before this
    ''' class set them.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' Every class in this file uses the FUNZIONE kind. The object name set next is reused by
        ' ScriptGrant, by the CREATE prefix and by the EXTERNAL NAME binding.
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNIsDisapprovedAdmin"
        ' Version 3.5.0 matches ScriptServicePack_3_5_0, the only script override this class
        ' supplies.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two statements in one string, separated by a bare carriage return (vbCr, not CR+LF),
    ''' with no terminator after the second. For this class it begins 'grant view definition on
    ''' [dbo].[FNIsDisapprovedAdmin] to [', followed by the UtentiPublic value and ']'.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            ' The name goes between square brackets without escaping, so it must not itself
            ' contain a ']' character.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    ''' <summary>
    ''' Everything in CREATE FUNCTION after the name: parameters, return type, execution context
    ''' and the CLR binding. SQL Server matches the parameters to the method of the same name in
    ''' LanleRix.Database.UserDefinedFunctions by position and type, so CREATE FUNCTION fails if
    ''' the two drift apart.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' WITH EXECUTE AS OWNER runs the function under its owner's security context rather than
        ' the caller's. Because nchar is fixed-length, a 9-character domain name reaches the
        ' method padded with 6 trailing spaces to fill 15.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier]," &
               "    @NomeDominio [nchar](15)," &
               "    @NomeUtente [nchar](20))" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    ''' <summary>
    ''' Joins ' CREATE FUNCTION [dbo].[FNIsDisapprovedAdmin]' with the parameter text. The &amp;
    ''' operator adds no separator of its own, so the leading blanks inside each fragment are what
    ''' keep the tokens apart.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Shares the four-parameter, bit-returning signature of Function_FNIsDisapprovedAdmin; only the
''' name, and with it the bound CLR method, differs.
''' </summary>
Public Class Function_FNIsAuthorizedAdmin
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        ' Changing this name renames the SQL function and also changes which method EXTERNAL NAME
        ' binds, so a method with the new name must exist in
        ' LanleRix.Database.UserDefinedFunctions.
        NomeOggetto_inherited = "FNIsAuthorizedAdmin"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            ' view definition lets the principal read the function's metadata, and execute lets it
            ' call the function. Every class in this file grants to the same
            ' FunzioniComuni35.UtentiPublic principal.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    ''' <summary>
    ''' The text is identical to Function_FNIsDisapprovedAdmin's apart from the name in EXTERNAL
    ''' NAME. The two are separate literals, so an edit to the shared signature must be made in both
    ''' classes.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier]," &
               "    @NomeDominio [nchar](15)," &
               "    @NomeUtente [nchar](20))" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Takes two GUID parameters, organization then hardware object, and returns a bit. The next three
''' classes use the same signature.
''' </summary>
Public Class Function_FNIsAnHardwareObjectInAWorkstationIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNIsAnHardwareObjectInAWorkstationIOwn"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    ''' <summary>
    ''' ' AS ' followed by ' EXTERNAL NAME' leaves two blanks, which T-SQL ignores. What matters is
    ''' that at least one blank survives between every pair of keywords.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class


''' <summary>
''' Has the same (uniqueidentifier, uniqueidentifier) RETURNS bit signature as the workstation
''' variant above, bound to the method named FNIsAnHardwareObjectIOwn.
''' </summary>
Public Class Function_FNIsAnHardwareObjectIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNIsAnHardwareObjectIOwn"
        ' The class overrides only the 3.5.0 script pair, which matches this creation version.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    ''' <summary>
    ''' Scalar UDF calls in T-SQL take arguments by position, so a query must pass the organization
    ''' GUID first and the hardware GUID second.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class


''' <summary>
''' Same two-GUID, bit-returning signature as the classes above; the bound CLR method is
''' FNIsAnHardwareObjectInAWorkstationIAssist.
''' </summary>
Public Class Function_FNIsAnHardwareObjectInAWorkstationIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNIsAnHardwareObjectInAWorkstationIAssist"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            ' The first GRANT ends with vbCr and the second has no trailing separator, so
            ' appending further statements needs a separator added first.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    ''' <summary>
    ''' Assembles the prefix and the parameter text in the same way as the other classes. The
    ''' EXTERNAL NAME at the end repeats NomeOggetto, so the SQL and CLR names always match in the
    ''' generated text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class


''' <summary>
''' Last of the four two-GUID bit functions; its script text differs from the three before it only
''' in the name.
''' </summary>
Public Class Function_FNIsAnHardwareObjectIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNIsAnHardwareObjectIAssist"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Takes three GUID parameters (organization, enterprise service, workstation) and returns a bit.
''' </summary>
Public Class Function_FNPostazioneContenutaInServizioEnterprise
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNPostazioneContenutaInServizioEnterprise"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDServizioEnterprise [uniqueidentifier]," &
               "    @SIDPostazione [uniqueidentifier])" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


End Class

''' <summary>
''' Like the workstation-in-service class above, but the third GUID is a hardware object.
''' </summary>
Public Class Function_FNOggettoHardwareContenutoInServizioEnterprise
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        ' This class and the workstation-in-service class differ only in name and in what the
        ' third argument means.
        NomeOggetto_inherited = "FNOggettoHardwareContenutoInServizioEnterprise"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The order is organization, enterprise service, hardware. The CLR method
        ' FNOggettoHardwareContenutoInServizioEnterprise must declare its three parameters in that
        ' order, with GUID-compatible types.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDServizioEnterprise [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Takes organization, workstation and hardware GUIDs. Here the hardware GUID comes last, while the
''' MAC-address class below puts it second.
''' </summary>
Public Class Function_FNOggettoHardwareContenutoInPostazione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNOggettoHardwareContenutoInPostazione"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' All three arguments are uniqueidentifier, so SQL Server cannot reject a call that swaps
        ' the workstation and hardware GUIDs; only the position tells them apart.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDPostazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Mixes types: organization and hardware GUIDs, followed by a 20-character MAC address string,
''' returning a bit.
''' </summary>
Public Class Function_FNOggettoHardwareConMACAddress
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNOggettoHardwareConMACAddress"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' nchar(20) pads shorter input. A MAC written as 00:11:22:33:44:55 is 17 characters, so
        ' the CLR method receives it followed by 3 spaces.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier]," &
               "    @MACAddress [nchar](20))" &
               " RETURNS [bit] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    ''' <summary>
    ''' Uses the same CREATE prefix as every class here; the MAC parameter's fixed length appears
    ''' only in the parameter text above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Created at 3.0.3 and scripted for both 3.0.3 and 3.5.0, this function returns an int rather than
''' a bit.
''' </summary>
Public Class Function_FNHardwareLastChange
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNHardwareLastChange"
        VersioneDiCreazione_inherited = New System.Version(3, 0, 3)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property
    ''' <summary>
    ''' Script pair for schema 3.0.3, the creation version recorded above.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               " @SIDHardware [uniqueidentifier])" &
               " RETURNS [int] WITH EXECUTE AS OWNER" &
               " AS" &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' CREATE FUNCTION fails if dbo already holds an object with this name, so this text fits a
    ''' step in which the function does not yet exist.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

    ''' <summary>
    ''' Same parameters, return type and binding as the 3.0.3 text; only the indentation differs, so
    ''' both versions create an identical function.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
                "    @SIDHardware [uniqueidentifier])" &
                " RETURNS [int] WITH EXECUTE AS OWNER" &
                " AS" &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class

''' <summary>
''' Introduced at 2.5.9 and scripted for 2.5.9, 3.0.0 and 3.5.0; every version returns
''' varbinary(8000).
''' </summary>
Public Class Function_FNHardwareLastMoveOperator
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNHardwareLastMoveOperator"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 9)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property
    ''' <summary>
    ''' 8000 bytes is the largest length varbinary accepts short of varbinary(max).
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               " @SIDHardware [uniqueidentifier])" &
               " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Each ScriptServicePack override pairs with the ScriptCreazioneParametri of the same version.
    ''' In this class the three parameter texts agree, so every pair yields the same function.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' The text is identical to the 2.5.9 script, character for character, giving the 3.0.0 step
    ''' its own copy.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               " @SIDHardware [uniqueidentifier])" &
               " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    ''' <summary>
    ''' The 3.5.0 text changes only the indentation before the parameter names; the signature,
    ''' return type and binding stay the same as in 2.5.9 and 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Datetime-returning counterpart of FNHardwareLastMoveOperator, with the same two GUID parameters
''' and the same three script versions.
''' </summary>
Public Class Function_FNHardwareLastMove
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNHardwareLastMove"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 6)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               " @SIDHardware [uniqueidentifier])" &
               " RETURNS [datetime] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Identical to the 2.5.9 text.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               " @SIDHardware [uniqueidentifier])" &
               " RETURNS [datetime] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
                "    @SIDHardware [uniqueidentifier])" &
                " RETURNS [datetime] WITH EXECUTE AS OWNER" &
                " AS " &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' First-move counterpart of FNHardwareLastMoveOperator, with the same parameters, the same
''' varbinary(8000) result and the same 2.5.9/3.0.0/3.5.0 script set.
''' </summary>
Public Class Function_FNHardwareFirstMoveOperator
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNHardwareFirstMoveOperator"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 9)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               " @SIDHardware [uniqueidentifier])" &
               " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               " @SIDHardware [uniqueidentifier])" &
               " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class

''' <summary>
''' Datetime-returning first-move function, scripted for 2.5.9, 3.0.0 and 3.5.0 like
''' FNHardwareLastMove.
''' </summary>
Public Class Function_FNHardwareFirstMove
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNHardwareFirstMove"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 9)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' The two blanks before @SIDHardware come from the fragment itself; they are whitespace
        ' only and do not affect the declaration.
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               "  @SIDHardware [uniqueidentifier])" &
               " RETURNS [datetime] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return " (@SIDOrganizzazione [uniqueidentifier]," &
               "  @SIDHardware [uniqueidentifier])" &
               " RETURNS [datetime] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function
    ''' <summary>
    ''' Same as the 3.0.0 text apart from the leading spaces before each parameter.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @SIDHardware [uniqueidentifier])" &
               " RETURNS [datetime] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class


''' <summary>
''' Unlike the other classes in this file, this one returns a uniqueidentifier and takes a login
''' string rather than a second GUID.
''' </summary>
Public Class Function_FNPostazionePredefinitaPerUtenteNT
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNPostazionePredefinitaPerUtenteNT"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 1)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' A login shorter than 100 characters arrives padded with trailing spaces; for example, an
        ' 11-character login reaches the CLR method with 89 spaces appended.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," &
               "    @LoginUtente [nchar](100))" &
               " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" &
               " AS " &
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    End Function


    ''' <summary>
    ''' Only the 3.5.0 script pair is overridden here, so this class always builds the CREATE text
    ''' from ScriptCreazioneParametri_3_5_0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
