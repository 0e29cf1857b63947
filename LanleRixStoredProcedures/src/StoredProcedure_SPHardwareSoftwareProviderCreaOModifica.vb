''' <summary>
''' Builds the T-SQL that creates SPHardwareSoftwareProviderCreaOModifica as a CLR procedure. It has
''' one script pair: ScriptServicePack_3_5_0 puts " CREATE PROCEDURE [dbo].[name]" in front of the
''' parameter list from ScriptCreazioneParametri_3_5_0. NomeOggetto names the procedure, the bound
''' CLR method and the target of both grants.
''' </summary>
Public Class StoredProcedure_SPHardwareSoftwareProviderCreaOModifica

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPHardwareSoftwareProviderCreaOModifica"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
      ' Only SupervisoriLanleRix can execute. UtentiPublic can only view the definition.
      stb.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]")

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.5.0, so only the 3_5_0 pair of scripts is overridden here.
      Return New Version(3, 5, 0)
    End Get
  End Property

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Fragments are joined with no line breaks, so their leading spaces separate the tokens. Only
    ' the last parameter goes without a trailing comma.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SwTestaDirittiEsecuzione [bit],")
    stb.Append("   @SoftwareProvider [nvarchar](4000),")
    ' The icon is varbinary(max), so it is not held to the 8000-byte limit of a sized varbinary.
    stb.Append("   @TipoIcona [varbinary](max),")
    stb.Append("   @DescrizioneSoftwareProvider [nvarchar](4000)")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' The CLR method in LanleRix.Database.StoredProcedures must carry the same name as
    ' NomeOggetto, or creation fails.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPHardwareSoftwareProviderCreaOModifica]
    ' @Ritorno [int] OUTPUT,..."
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0())

    Return stb.ToString
  End Function
#End Region

#End Region

  Public Sub New(ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

  End Sub

End Class
