''' <summary>
''' Builds the T-SQL that creates SPMailAggiungiMessaggioACodaInUscita as a CLR procedure. It takes
''' a connector GUID, the recipient lists, the subject, the body and two bit switches.
''' ScriptServicePack_3_5_0 puts " CREATE PROCEDURE [dbo].[name]" in front of the parameter list
''' from ScriptCreazioneParametri_3_5_0. NomeOggetto is shared by the procedure name, the EXTERNAL
''' NAME method and both grants.
''' </summary>
Public Class StoredProcedure_SPMailAggiungiMessaggioACodaInUscita

  Inherits ElementoDatabaseGenerico

#Region "Proprietà di sola lettura sovrascritte dalla classe figlia"

  Public Overrides ReadOnly Property TipoOggetto() As TipoOggetto
    Get
      Return TipoOggetto.STOREDPROCEDURE
    End Get
  End Property

  Public Overrides ReadOnly Property NomeOggetto() As String
    Get
      Return "SPMailAggiungiMessaggioACodaInUscita"
    End Get
  End Property

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim stb As New System.Text.StringBuilder

      stb.Append("grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
      ' Execute is limited to SupervisoriLanleRix, and UtentiPublic gets view definition only.
      stb.Append("grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]")

      Return stb.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property VersioneDiCreazione() As Version
    Get
      ' Creation version 3.5.0, the same as the only script pair defined here.
      Return New Version(3, 5, 0)
    End Get
  End Property

#End Region

#Region "SQL Server 2008"

#Region "Parametri"
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Tokens are separated only by each fragment's leading spaces. Each parameter ends in a comma
    ' except @SwInviaMailSubito, which must stand right before WITH.
    stb.Append("   @Ritorno [int] OUTPUT,")
    stb.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
    stb.Append("   @SwTestaDirittiEsecuzione [bit],")
    stb.Append("   @GUIDConnettore [uniqueidentifier],")
    ' The address, subject and body fields are nvarchar(max), so they are not held to the
    ' 4000-character limit used by @StringaErrore.
    stb.Append("   @IndirizzoTO [nvarchar](max),")
    stb.Append("   @IndirizzoCC [nvarchar](max),")
    stb.Append("   @IndirizzoCCN [nvarchar](max),")
    stb.Append("   @OggettoMail [nvarchar](max),")
    stb.Append("   @TestoMail [nvarchar](max),")
    stb.Append("   @SwInviaComeHTML [bit],")
    stb.Append("   @SwInviaMailSubito [bit]")
    stb.Append(" WITH EXECUTE AS OWNER")
    stb.Append(" AS")

    ' WITH EXECUTE AS OWNER runs the bound CLR method under the procedure owner's security
    ' context.
    stb.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]")

    Return stb.ToString

  End Function

#End Region

#Region "Esecuzione parametri"
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim stb As New System.Text.StringBuilder

    ' Example result: " CREATE PROCEDURE [dbo].[SPMailAggiungiMessaggioACodaInUscita]   @Ritorno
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
