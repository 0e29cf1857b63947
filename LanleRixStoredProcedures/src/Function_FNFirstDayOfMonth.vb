''' <summary>
''' Funzione che restituisce il primo giorno di un mese. Per esempio,
''' se si specifica una data compresa nel mese di gennaio 2001 la 
''' procedura restituirà la data 01/01/2001 00.00.00.000.
''' </summary>
Public Class Function_FNFirstDayOfMonth
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNFirstDayOfMonth, created in schema 2.5.0,
  ''' which has signatures for 2.5.9, 3.0.0 and 3.5.0.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNFirstDayOfMonth"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

  End Sub

  ''' <summary>
  ''' The principal named by FunzioniComuni35.UtentiPublic receives both view definition and
  ''' execute, one statement per line.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim MyScript As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      MyScript = MyScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return MyScript
    End Get
  End Property

#Region " Versione 2.5.9 "

  ''' <summary>
  ''' There is a single datetime parameter and a datetime result, bound to the CLR method of the
  ''' same name and run as the owner.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim MyScript As String = _
         "   (@Data [datetime])" & _
        " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
        " AS " & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  Public Overrides Function ScriptServicePack_2_5_9() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    Return MyScript
  End Function

#End Region

#Region " Versione 3.0.0 "

  ''' <summary>
  ''' The 3.0.0 text matches the 2.5.9 text character for character, so the function's signature
  ''' does not change between these versions.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim MyScript As String = _
         "   (@Data [datetime])" & _
        " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
        " AS " & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    Return MyScript
  End Function

#End Region

#Region " Versione 3.5.0 "

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim MyScript As String = _
         "   (@Data [datetime])" & _
        " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
        " AS " & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function

#End Region

End Class
