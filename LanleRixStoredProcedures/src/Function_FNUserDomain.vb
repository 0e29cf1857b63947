Public Class Function_FNUserDomain
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNUserDomain"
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


      ' nvarchar(4000) is the widest non-max Unicode string, so both the argument and the result
      ' are capped at 4000 characters. Longer arguments are truncated when passed in.
      strScript = "   (@UserName [nvarchar](4000))" & _
                  " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"


      Return strScript
  End Function
  
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function

End Class
