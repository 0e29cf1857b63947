''' <summary>
''' Generates the T-SQL that creates SPBuildingElimina as a CLR stored procedure and grants access
''' to it. The constructor fixes the type, name and creation version. Each ScriptServicePack_x
''' prepends " CREATE PROCEDURE [dbo].[name]" to the same version's parameter text. The inputs
''' identify a building through the chain organisation, area, site and building, always in that
''' order. Later versions add the error output and then the execution-rights bit at the front of the
''' list. Unlike the other procedures here, execute is granted to two roles.
''' </summary>
Public Class StoredProcedure_SPBuildingElimina
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPBuildingElimina"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#Region " Grant "


    ''' <summary>
    ''' Returns a view-definition GRANT for UtentiPublic and an execute GRANT, separated by a single
    ''' carriage return with no semicolon.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute goes to both SupervisoriLanleRix and CallCenterLanleRix in a single GRANT;
            ' T-SQL accepts a comma-separated list of principals.
            sb += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return sb

        End Get
    End Property


#End Region

#Region " Versione 2.5.9 "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        ' Each fragment starts with spaces so that it stays separated from the bracketed object
        ' name once concatenated.
        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier]")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function


#End Region

#Region " Versione 3.0.0 "

    ''' <summary>
    ''' Same five parameters as 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier]")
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


    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier]")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3
    End Function


#End Region

#Region " Versione 3.5.0 "


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
        sbScriptParametri.Append("   @SwTestaDirittiEsecuzione [bit],")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDSito [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDBuilding [uniqueidentifier]")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


#End Region

End Class
