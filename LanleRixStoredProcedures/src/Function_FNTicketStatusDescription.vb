''' <summary>
''' Funzione che restituisce la descrizione dello status di una chiamata.
''' </summary>
Public Class Function_FNTicketStatusDescription
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNTicketStatusDescription, introduced in
  ''' 3.5.0.
  ''' </summary>
  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNTicketStatusDescription"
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
  ''' <summary>
  ''' It takes one tinyint status, the type FNTicketStatus returns, and yields nvarchar(4000). The
  ''' CLR method of the same name must accept and return compatible types.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim MyScript As String = _
         "   (@StatusChiamata [tinyint])" & _
        " RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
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
