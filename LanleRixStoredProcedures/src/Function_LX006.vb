''' <summary>
''' Nome: LX006
''' Funzionalità: LANLERIX.SSP.LXMacchinaSSP_U
''' </summary>
''' <summary>
''' Emits the create scripts for LX006 across three schema revisions. Each ScriptServicePack
''' override wraps the ScriptCreazioneParametri of the same version in a CREATE FUNCTION header.
''' </summary>
Public Class Function_LX006
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The creation revision is recorded as 2.5.0, while the signature overrides below cover 2.5.9,
    ''' 3.0.0 and 3.5.0.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "LX006"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strScriptGrant As String

            ' vbCr splits the view-definition grant from the execute grant appended next, and the
            ' last statement has no trailing separator.
            strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

            strScriptGrant = strScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

            Return strScriptGrant
        End Get
    End Property

  
  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim strScript As String

    strScript = " (@SIDOrganizzazioneLimite [uniqueidentifier]," & _
                "  @SwCreaMacchineNuoveInCarico [bit]," & _
                "  @LimiteMacchineNuoveInCarico [smallint]," & _
                "  @DominioWorkGroupLimite [nvarchar](4000)," & _
                "  @AggiornaPerNomeNetBIOS [bit]," & _
                "  @DominioWorkGroup [nvarchar](4000)," & _
                "  @NomeNetBIOS [nvarchar](4000)," & _
                "  @IndirizzoMAC [nvarchar](4000))" & _
                " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

    Return strScript
    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function


  ''' <summary>
  ''' This is identical to the 2.5.9 list, so the emitted function is the same in both revisions.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim strScript As String

        strScript = " (@SIDOrganizzazioneLimite [uniqueidentifier]," & _
                    "  @SwCreaMacchineNuoveInCarico [bit]," & _
                    "  @LimiteMacchineNuoveInCarico [smallint]," & _
                    "  @DominioWorkGroupLimite [nvarchar](4000)," & _
                    "  @AggiornaPerNomeNetBIOS [bit]," & _
                    "  @DominioWorkGroup [nvarchar](4000)," & _
                    "  @NomeNetBIOS [nvarchar](4000)," & _
                    "  @IndirizzoMAC [nvarchar](4000))" & _
                    " RETURNS [smallint] WITH EXECUTE AS OWNER" & _
                    " AS " & _
                    " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

        Return strScript
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
      Dim strScript As String


      strScript = "   (@SIDOrganizzazioneLimite [uniqueidentifier]," & _
                  "    @SwCreaMacchineNuoveInCarico [bit]," & _
                  "    @LimiteMacchineNuoveInCarico [smallint]," & _
                  "    @DominioWorkGroupLimite [nvarchar](4000)," & _
                  "    @UniquenessType [smallint]," & _
                  "    @MainXMLObject [xml])" & _
                  " RETURNS [int] WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

      Return strScript
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
