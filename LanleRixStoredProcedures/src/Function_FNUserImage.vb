Public Class Function_FNUserImage
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNUserImage"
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


      ' varbinary(85) is the width SQL Server uses for security identifiers such as SUSER_SID
      ' output. varbinary(max) lifts the 8000-byte limit that the Icon functions keep on their
      ' returns.
      strScript = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDUtente [varbinary](85))" & _
                  " RETURNS [varbinary](max) WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"


      Return strScript
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function
  
End Class
