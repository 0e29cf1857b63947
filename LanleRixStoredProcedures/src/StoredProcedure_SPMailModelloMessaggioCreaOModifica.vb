''' <summary>
''' Builds the T-SQL that creates SPMailModelloMessaggioCreaOModifica as a CLR procedure with twenty
''' parameters. After the two outputs and the rights switch come three tinyint codes, three
''' uniqueidentifier keys, four bit switches, the recipient lists, the fallback subject and body,
''' and two fallback format strings. ScriptServicePack_3_5_0 puts " CREATE PROCEDURE [dbo].[name]"
''' in front of that list. NomeOggetto ties together the procedure name, the bound CLR method and
''' both grants.
''' </summary>
Public Class StoredProcedure_SPMailModelloMessaggioCreaOModifica

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPMailModelloMessaggioCreaOModifica"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
      ' Only SupervisoriLanleRix receives execute. The vbCr on the first grant is the only
      ' separator between the two statements.
      stb.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]")

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.5.0; the only script pair defined is 3_5_0.
      Return New Version(3, 5, 0)
    End Get
  End Property

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' The text is one line with no breaks, so the leading spaces keep tokens apart. Callers
    ' passing parameters by position must follow this exact order: for example, @TipoInvio comes
    ' before @TipoOggetto here.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SwTestaDirittiEsecuzione [bit],")
    stb.Append("   @TipoEvento [tinyint],")
    stb.Append("   @TipoInvio [tinyint],")
    stb.Append("   @TipoOggetto [tinyint],")
    stb.Append("   @SIDOrganizzazione [uniqueidentifier],")
    stb.Append("   @SIDFornitore [uniqueidentifier],")
    stb.Append("   @SIDContratto [uniqueidentifier],")
    stb.Append("   @SwDisattivato [bit],")
    stb.Append("   @SwSovrascriviInferiori [bit],")
    stb.Append("   @SwNonInviare [bit],")
    stb.Append("   @InviaMessaggioComeHTML [bit],")
    stb.Append("   @IndirizzoTO [nvarchar](max),")
    stb.Append("   @IndirizzoCC [nvarchar](max),")
    stb.Append("   @IndirizzoCCN [nvarchar](max),")
    stb.Append("   @TestoFallBackOggetto [nvarchar](max),")
    stb.Append("   @TestoFallBackCorpo [nvarchar](max),")
    ' These two fallback strings have fixed lengths, 20 and 30 characters; longer values are cut
    ' or rejected by SQL Server according to how they are passed.
    stb.Append("   @StringaFallBackFormatoNumerico [nvarchar](20),")
    ' The last parameter has no comma, so WITH follows it directly.
    stb.Append("   @StringaFallBackFormatoData [nvarchar](30)")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' The bound method in LanleRix.Database.StoredProcedures must match NomeOggetto and declare
    ' parameters compatible with these twenty.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPMailModelloMessaggioCreaOModifica]   @Ritorno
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
