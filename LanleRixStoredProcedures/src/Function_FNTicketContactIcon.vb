''' <summary>
''' Scripts the binary counterpart of FNTicketContactDescription: it takes the same four parameters
''' but returns varbinary(8000). ScriptServicePack_3_5_0 joins the CREATE FUNCTION header to
''' ScriptCreazioneParametri_3_5_0, and ScriptGrant emits view-definition and execute grants
''' separated by vbCr.
''' </summary>
Public Class Function_FNTicketContactIcon
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNTicketContactIcon"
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


      ' Only the RETURNS clause differs from FNTicketContactDescription, and varbinary(8000) caps
      ' the returned value at 8000 bytes.
      strScript = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                  "    @SIDTipoChiamata [uniqueidentifier]," & _
                  "    @AnnoRiferimento [smallint]," & _
                  "    @NumeroChiamata [int])" & _
                  " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" & _
                  " AS " & _
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"


      Return strScript
  End Function
  
  ''' <summary>
  ''' The header ends at ']' with no space, so the parameter text's leading spaces are what separate
  ''' the name from the parameter list.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function
  
End Class
