Public Class Function_FNIsAuthorizedGlobalAdmin
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNIsAuthorizedGlobalAdmin"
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


      ' @NomeDominio and @NomeUtente are fixed-length nchar(15) and nchar(20). Shorter arguments
      ' arrive padded with trailing spaces, and longer ones are truncated when converted to the
      ' parameter type.
      strScript = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @NomeDominio [nchar](15)," & _
                  "    @NomeUtente [nchar](20))" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"


      Return strScript
  End Function
  
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function
  
End Class
