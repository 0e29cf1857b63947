Public Class Function_FNTicketObjectIcon
Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.FUNZIONE
    NomeOggetto_inherited = "FNTicketObjectIcon"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim strScriptGrant As String


      ' For a principal P this yields 'grant view definition on [dbo].[FNTicketObjectIcon] to
      ' [P]', a carriage return, then 'grant execute on [dbo].[FNTicketObjectIcon] to [P]' with
      ' nothing after it.
      strScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr

      strScriptGrant = strScriptGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"

      Return strScriptGrant
    End Get
  End Property

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim strScript As String


    strScript = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoChiamata [uniqueidentifier]," & _
                "    @AnnoRiferimento [smallint]," & _
                "    @NumeroChiamata [int])" & _
                " RETURNS [varbinary](8000) WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"


    Return strScript
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
  
End Class
