''' <summary>
''' Builds the T-SQL that creates SPMailModelloMessaggioElimina as a CLR procedure. It takes three
''' tinyint codes and three uniqueidentifier keys after the outputs and the rights switch.
''' ScriptServicePack_3_5_0 puts " CREATE PROCEDURE [dbo].[name]" in front of the list from
''' ScriptCreazioneParametri_3_5_0. NomeOggetto names the procedure and is the target of both
''' grants.
''' </summary>
Public Class StoredProcedure_SPMailModelloMessaggioElimina

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPMailModelloMessaggioElimina"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
      ' Execute goes only to SupervisoriLanleRix, while UtentiPublic gets view definition only. No
      ' vbCr follows this last statement, so a new grant needs a separator first.
      stb.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]")

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.5.0, matching the only script pair overridden here.
      Return New Version(3, 5, 0)
    End Get
  End Property

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Fragments are joined with no line breaks, and their leading spaces keep tokens apart. Every
    ' parameter but @SIDContratto ends in a comma.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SwTestaDirittiEsecuzione [bit],")
    stb.Append("   @TipoEvento [tinyint],")
    ' Here @TipoOggetto comes before @TipoInvio, the reverse of the order in
    ' SPMailModelloMessaggioCreaOModifica, so positional callers must not reuse that order.
    stb.Append("   @TipoOggetto [tinyint],")
    stb.Append("   @TipoInvio [tinyint],")
    stb.Append("   @SIDOrganizzazione [uniqueidentifier],")
    stb.Append("   @SIDFornitore [uniqueidentifier],")
    stb.Append("   @SIDContratto [uniqueidentifier]")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' The method name must equal NomeOggetto inside the LanleRix.Database.StoredProcedures class.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPMailModelloMessaggioElimina]   @Ritorno [int]
    ' OUTPUT,..."
    stb.Append(" CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0())

    Return stb.ToString
  End Function
#End Region

#End Region

  Public Sub New(ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

  End Sub

End Class
