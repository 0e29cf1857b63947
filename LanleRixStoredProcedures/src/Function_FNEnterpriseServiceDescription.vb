''' <summary>
''' Describes one SQL CLR scalar function for the schema scripts: the constructor records its kind,
''' its name and creation revision 3.5.0, ScriptGrant yields its permission text, and
''' ScriptServicePack_3_5_0 builds the CREATE FUNCTION statement from a header plus
''' ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class Function_FNEnterpriseServiceDescription
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNEnterpriseServiceDescription"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

Public Overrides ReadOnly Property ScriptGrant() As String
    Get
    Dim strScriptGrant As String


      ' Only view definition is granted here, with no execute grant, and the returned text still
      ' ends in a vbCr carriage return.
      strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      Return strScriptGrant
    End Get
  End Property

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim strScript As String


      strScript = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDServizioEnterprise [uniqueidentifier])" & _
                  " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"

    Return strScript
  End Function
  
  Public Overrides Function ScriptServicePack_3_5_0() As String
      Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function

End Class
