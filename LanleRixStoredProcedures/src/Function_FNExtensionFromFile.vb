Public Class Function_FNExtensionFromFile
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNExtensionFromFile"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim strScriptGrant As String


      ' For a principal P the result is 'grant view definition on [dbo].[FNExtensionFromFile] to
      ' [P]', then a carriage return, then the matching grant execute line.
      strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      strScriptGrant = strScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

      Return strScriptGrant
    End Get
  End Property

  
  Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
    Dim strScript As String


    strScript = " (@NomeFile [nvarchar](4000))" & _
                " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

    Return strScript
  End Function


  Public Overrides Function ScriptServicePack_3_0_2() As String
      Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
      Dim strScript As String


      ' This matches the 3.0.2 text apart from leading whitespace.
      strScript = "   (@NomeFile [nvarchar](4000))" & _
                  " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

      Return strScript
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function

End Class
