''' <summary>
''' Generates the T-SQL that creates SPAreaElimina as a CLR stored procedure and the GRANT text for
''' it. The constructor sets the type, name and creation version. Each ScriptServicePack_x prefixes
''' " CREATE PROCEDURE [dbo].[name]" to the parameter text of the same version. Area and
''' organisation identifiers are the procedure's only inputs. The result and error outputs come
''' first, and from 3.5.0 the execution-rights bit follows them, so the CLR method signature has to
''' change with each version.
''' </summary>
Public Class StoredProcedure_SPAreaElimina
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPAreaElimina"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub


#Region " Grant "


    ''' <summary>
    ''' The two GRANTs are joined by a bare carriage return; T-SQL accepts this whitespace as a
    ''' statement boundary without a semicolon.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            ' Everyone in UtentiPublic may read the definition, but only SupervisoriLanleRix may
            ' execute it.
            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            sb += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return sb

        End Get
    End Property


#End Region

#Region " Versione 2.5.9 "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        ' SQL Server binds CLR procedure parameters by position and type, so this order must
        ' match the LanleRix.Database.StoredProcedures method exactly; the OUTPUT parameter maps
        ' to a by-reference argument.
        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier]")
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
    ''' Same three parameters as 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier]")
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
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier]")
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
        sbScriptParametri.Append("   @SIDArea [uniqueidentifier]")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    ''' <summary>
    ''' Pairs with the 3.5.0 parameter text only; the CREATE for any other version uses that
    ''' version's own list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

End Class
