Public Class Function_FNWorkstationIcon
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNWorkstationIcon"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim strScriptGrant As String


      strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      Return strScriptGrant
    End Get
  End Property

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim strScript As String

    ' Only the RETURNS type separates this list from FNWorkstationDescription's, and
    ' varbinary(8000) holds at most 8000 bytes.
    strScript = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDPostazione [uniqueidentifier])" & _
                " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"


    Return strScript
  End Function
  
  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' The header and the parameter text are joined with no separator, so the fragment's leading
    ' spaces sit between ']' and '('.
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function

End Class
