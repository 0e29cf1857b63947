Public Class StoredProcedure_SPEstensioneFileElimina

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPEstensioneFileElimina"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      ' Grants only view definition to UtentiPublic; this script contains no execute grant. The
      ' trailing vbCr separates it from any statement appended afterwards.
      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.0.2, the same as the earliest script pair defined in this class.
      Return New Version(3, 0, 2)
    End Get
  End Property

#End Region

#Region "SQL Server 2005"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
    Dim stb As New System.Text.StringBuilder

    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    ' As the last parameter, @EstensioneFile carries no comma, so " WITH EXECUTE AS OWNER" follows
    ' it directly.
    stb.Append("   @EstensioneFile [nvarchar](4000)")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_0_2() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPEstensioneFileElimina]   @Ritorno [int] OUTPUT,
    ' @StringaErrore ..."
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2())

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
    ' This bit sits third in the 3_5_0 list, so every later parameter moves one position compared
    ' with the 3_0_2 list.
    stb.Append("   @SwTestaDirittiEsecuzione [bit],")
    stb.Append("   @EstensioneFile [nvarchar](4000)")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' With EXECUTE AS OWNER, the CLR method runs under the security context of the procedure's
    ' owner, not the caller's.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0())

    Return stb.ToString
  End Function
#End Region

#End Region

  Public Sub New(ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

  End Sub

End Class
