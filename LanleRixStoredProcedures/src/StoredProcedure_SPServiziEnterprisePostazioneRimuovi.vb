''' <summary>
''' Builds the T-SQL that creates SPServiziEnterprisePostazioneRimuovi as a CLR procedure. Its
''' parameter list is identical, type by type and in the same order, to that of
''' SPServiziEnterprisePostazioneAggiungi. ScriptServicePack_3_5_0 puts " CREATE PROCEDURE
''' [dbo].[name]" in front of the text from ScriptCreazioneParametri_3_5_0. NomeOggetto supplies the
''' procedure name, the CLR method name and the grant target.
''' </summary>
Public Class StoredProcedure_SPServiziEnterprisePostazioneRimuovi

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPServiziEnterprisePostazioneRimuovi"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
      ' Execute goes only to SupervisoriLanleRix, and no separator follows this last statement.
      stb.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]")

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.5.0, matching the only script pair defined here.
      Return New Version(3, 5, 0)
    End Get
  End Property

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Tokens are separated only by each fragment's leading spaces. The five keys follow the
    ' outputs and the switch in the same order as in the Aggiungi procedure.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SwTestaDirittiEsecuzione bit,")
    stb.Append("   @SIDOrganizzazione [uniqueidentifier],")
    stb.Append("   @SIDGruppoDiServizi [uniqueidentifier],")
    stb.Append("   @SIDServizioEnterprise [uniqueidentifier],")
    stb.Append("   @SIDRuoloTecnico [uniqueidentifier],")
    ' Last parameter, so no comma comes before WITH.
    stb.Append("   @SIDPostazione [uniqueidentifier]")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' The CLR method in LanleRix.Database.StoredProcedures must be named exactly as NomeOggetto.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPServiziEnterprisePostazioneRimuovi]   @Ritorno
    ' [int] OUTPUT,..."
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0())

    Return stb.ToString
  End Function
#End Region

#End Region

  Public Sub New(ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

  End Sub

End Class
