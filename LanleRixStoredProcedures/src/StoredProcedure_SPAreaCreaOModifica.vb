Public Class StoredProcedure_SPAreaCreaOModifica
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPAreaCreaOModifica"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#Region " Grant "


    ''' <summary>
    ''' The two statements are separated only by a carriage return, which is enough whitespace for
    ''' T-SQL to treat them as separate GRANTs.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            ' View definition goes to UtentiPublic, execute only to SupervisoriLanleRix.
            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            sb += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return sb

        End Get
    End Property


#End Region

#Region " Versione 2.5.9 "

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        ' These fragments begin with tab characters while later versions use spaces. SQL Server
        ' treats both as whitespace, so the mix only changes how the stored definition looks.
        sbScriptParametri.Append("	  @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("	  @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("	  @SIDArea [uniqueidentifier],")
        ' 4000 is the largest fixed nvarchar length; a longer description would need
        ' nvarchar(max), as @Note uses in other procedures.
        sbScriptParametri.Append("	  @DescrizioneArea [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append("	AS")
        sbScriptParametri.Append("	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region " Versione 3.0.0 "

    ''' <summary>
    ''' Same four parameters as 2.5.9, in the same order.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("	  @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("	  @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("	  @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("	  @DescrizioneArea [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append("	AS")
        sbScriptParametri.Append("	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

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
        sbScriptParametri.Append("	  @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("	  @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("	  @DescrizioneArea [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append("	AS")
        sbScriptParametri.Append("	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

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
        sbScriptParametri.Append("	  @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("	  @SIDArea [uniqueidentifier],")
        sbScriptParametri.Append("	  @DescrizioneArea [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append("	AS")
        sbScriptParametri.Append("	EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


#End Region
End Class
