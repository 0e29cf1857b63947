''' <summary>
''' Describes the SQL Server scalar function FNTicketStatus for schema 3.5.0: the constructor names
''' it and records its creation version, ScriptGrant emits its permissions, and
''' ScriptServicePack_3_5_0 prefixes CREATE FUNCTION to the four-parameter signature, which binds
''' the function to a CLR method returning tinyint.
''' </summary>
Public Class Function_FNTicketStatus
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNTicketStatus"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim MyScript As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      MyScript = MyScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return MyScript
    End Get
  End Property

#Region " Versione 3.5.0 "
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim MyScript As String = _
         "   (@SIDOrganizzazione [uniqueidentifier]," & _
         "    @SIDTipoChiamata [uniqueidentifier]," & _
         "    @AnnoRiferimento [smallint]," & _
         "    @NumeroChiamata [int])" & _
        " RETURNS [tinyint] WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & _
        ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function
#End Region

End Class
