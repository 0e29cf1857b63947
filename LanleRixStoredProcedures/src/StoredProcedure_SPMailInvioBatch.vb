Public Class StoredProcedure_SPMailInvioBatch

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPMailInvioBatch"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
      ' Only SupervisoriLanleRix receives execute. No separator follows this last statement.
      stb.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]")

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.5.0; only the 3_5_0 script pair is overridden.
      Return New Version(3, 5, 0)
    End Get
  End Property

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' The procedure takes no data input. @SwTestaDirittiEsecuzione is the last parameter, so it
    ' carries no comma.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SwTestaDirittiEsecuzione [bit]")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' The CLR method name is taken from NomeOggetto, so the two must stay in step.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPMailInvioBatch]   @Ritorno [int] OUTPUT,
    ' @StringaErrore [nvarchar](4000) OUTPUT,   @SwTestaDirittiEsecuzione [bit] WITH EXECUTE AS
    ' OWNER AS EXTERNAL NAME ..."
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0())

    Return stb.ToString
  End Function
#End Region

#End Region

  Public Sub New(ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

  End Sub

End Class
