Public Class Function_FNExtensionExists
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNExtensionExists"
    VersioneDiCreazione_inherited = New Version(3, 0, 2)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim strScriptGrant As String


      ' vbCr separates this statement from the execute grant appended next, and the second
      ' statement ends the string with no separator.
      strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      strScriptGrant = strScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

      Return strScriptGrant
    End Get
  End Property
  
  Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
    Dim strScript As String


    strScript = " (@NomeFile [nvarchar](4000))" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

    Return strScript
  End Function


  Public Overrides Function ScriptServicePack_3_0_2() As String
      Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()
  End Function

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
      Dim strScript As String


      ' This has the same parameter list and return type as the 3.0.2 version, differing only in
      ' leading spaces, so the emitted interface is the same in both revisions.
      strScript = "   (@NomeFile [nvarchar](4000))" & _
                  " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                  " AS" & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

      Return strScript
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function

End Class
