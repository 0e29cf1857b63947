''' <summary>
''' Scripts a bit-returning SQL CLR function with six parameters, three tinyint codes and three
''' uniqueidentifier keys, created at revision 3.5.0. ScriptServicePack_3_5_0 puts the CREATE
''' FUNCTION header in front of ScriptCreazioneParametri_3_5_0, and ScriptGrant yields view and
''' execute grants.
''' </summary>
Public Class Function_FNMailTemplateOverridden
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNMailTemplateOverridden"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim strScriptGrant As String


      strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      strScriptGrant = strScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

      Return strScriptGrant
    End Get
  End Property

  
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim strScript As String


    ' These lines join with a plain & and implicit continuation rather than & _, and both forms
    ' give one string. tinyint limits @TipoEvento, @TipoInvio and @TipoOggetto to 0 through 255,
    ' so passing 256 raises an overflow error.
    strScript = "   (@TipoEvento [tinyint]," &
                "    @TipoInvio [tinyint]," &
                "    @TipoOggetto [tinyint]," &
                "    @SIDOrganizzazione [uniqueidentifier]," &
                "    @SIDFornitore [uniqueidentifier]," &
                "    @SIDContratto [uniqueidentifier])" &
                " RETURNS [bit] WITH EXECUTE AS OWNER" &
                " AS " &
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"


    Return strScript
  End Function
  
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function

End Class
