''' <summary>
''' Builds the T-SQL that registers a CLR stored procedure in schema dbo, plus the grants for it.
''' There is one pair of methods per schema version: 2.5.9, 3.0.0, 3.0.3 and 3.5.0. In each pair,
''' ScriptServicePack_x puts "CREATE PROCEDURE [dbo].[name]" in front of the text returned by the
''' matching ScriptCreazioneParametri_x, so the two must be kept in step. The constructor sets the
''' object's type, name and creation version on inherited fields. NomeOggetto then supplies the
''' procedure name in every script and grant, and the CLR method name after EXTERNAL NAME.
''' </summary>
Public Class StoredProcedure_SPBuildingCreaOModifica
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    ''' <summary>
    ''' VersioneSchema goes only to the base constructor. The three fields set below are what the
    ''' base class exposes, for example NomeOggetto, which every script here reads.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPBuildingCreaOModifica"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#Region " Grant "


    ''' <summary>
    ''' The result holds two GRANT statements joined by vbCr, a carriage return with no line feed,
    ''' so there is no GO or semicolon between them.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' View definition goes to UtentiPublic; execute goes to SupervisoriLanleRix and
            ' CallCenterLanleRix through one GRANT with two principals.
            sb += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return sb

        End Get
    End Property


#End Region

#Region " Versione 2.5.9 "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        ' Parameter order and types must match the CLR method, because SQL Server binds by
        ' position: the four uniqueidentifier values could be swapped without any error.
        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier],")
        ' nvarchar(4000) maps to a String or SqlString argument; only the last parameter has
        ' no trailing comma.
        sbScriptParametri.Append("   @DescrizioneBuilding [nvarchar](4000)")
        ' EXECUTE AS OWNER means callers need only the EXECUTE grant, not rights on the
        ' objects the method uses.
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        ' The three-part name is assembly, class and method, so the LanleRixDatabase assembly must
        ' already be registered in the database when this script runs.
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The script uses CREATE rather than ALTER, so it succeeds only if no procedure with this
        ' name exists in dbo at that point.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function


#End Region

#Region " Versione 3.0.0 "

    ''' <summary>
    ''' The text matches the 2.5.9 list word for word, so the signature does not change at 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier],")
        sbScriptParametri.Append("   @DescrizioneBuilding [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region " Versione 3.0.3 "


    ''' <summary>
    ''' The procedure now takes seven parameters, two of them OUTPUT. The CLR method must have
    ''' matching by-reference arguments in the same positions.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        ' From 3.0.3 @StringaErrore becomes the second parameter, and every later one moves
        ' down a place.
        sbScriptParametri.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier],")
        sbScriptParametri.Append("   @DescrizioneBuilding [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    ''' <summary>
    ''' The script is built the same way as the earlier versions. Only the parameter text it appends
    ''' differs.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function


#End Region

#Region " Versione 3.5.0 "


    ''' <summary>
    ''' This version has eight parameters. The new bit parameter maps to a Boolean or SqlBoolean
    ''' argument in third position of the CLR method.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
        ' From 3.5.0 @SwTestaDirittiEsecuzione takes third place, ahead of @SIDOrganizzazione.
        sbScriptParametri.Append("   @SwTestaDirittiEsecuzione [bit],")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier],")
        sbScriptParametri.Append("   @DescrizioneBuilding [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        ' The method name equals NomeOggetto; renaming one requires renaming the other.
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


#End Region

End Class
