Public Class StoredProcedure_SPServerConfiguraMail

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPServerConfiguraMail"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      ' Only view definition is granted, to UtentiPublic; this script holds no execute grant.
      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.0.0, the earliest of the script pairs here, 3_0_0 and 3_5_0.
      Return New Version(3, 0, 0)
    End Get
  End Property

#End Region

#Region "SQL Server 2005"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Tokens are kept apart only by the leading spaces in each fragment. @SMTPGiorniDurataLog is
    ' last and has no comma.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SMTPServer [nvarchar](4000),")
    ' smallint is written without brackets here but bracketed in the 3_5_0 list; T-SQL treats both
    ' forms the same.
    stb.Append("   @SMTPPort smallint,")
    stb.Append("   @SMTPUser [nvarchar](4000),")
    stb.Append("   @SMTPPassword [nvarchar](4000),")
    stb.Append("   @SMTPInviaDaIndirizzo [nvarchar](4000),")
    stb.Append("   @SMTPInviaDaDisplayAs [nvarchar](4000),")
    stb.Append("   @SMTPGiorniDurataLog smallint")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' The bound CLR method must accept this nine-parameter list, while the 3_5_0 script binds the
    ' same method name to thirteen parameters.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function
#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_0_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPServerConfiguraMail]   @Ritorno [int]
    ' OUTPUT,..."
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0())

    Return stb.ToString
  End Function
#End Region

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    ' The rights switch is third, so every SMTP parameter sits one position later than in the
    ' 3_0_0 list.
    stb.Append("   @SwTestaDirittiEsecuzione [bit],")
    stb.Append("   @SMTPServer [nvarchar](4000),")
    stb.Append("   @SMTPPort [smallint],")
    stb.Append("   @SMTPUser [nvarchar](4000),")
    stb.Append("   @SMTPPassword [nvarchar](4000),")
    ' The two new switches are inserted between @SMTPPassword and @SMTPInviaDaIndirizzo, so
    ' positional calls from the old list no longer line up.
    stb.Append("   @SMTPAuthenticate [bit],")
    stb.Append("   @SMTPEnableSSL [bit],")
    stb.Append("   @SMTPInviaDaIndirizzo [nvarchar](4000),")
    stb.Append("   @SMTPInviaDaDisplayAs [nvarchar](4000),")
    stb.Append("   @SMTPGiorniDurataLog [smallint],")
    ' @SMTPInviaMailSubito is new and comes last, so it carries no comma.
    stb.Append("   @SMTPInviaMailSubito [bit]")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Uses the 3_5_0 parameter list; mixing it with the 3_0_0 prefix method would create the wrong
    ' signature.
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0())

    Return stb.ToString
  End Function
#End Region

#End Region

  Public Sub New(ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

  End Sub

End Class
