''' <summary>
''' Funzione che restituisce il giorno della settimana (lun - dom).
''' </summary>
Public Class Function_FNWeekDay
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNWeekDay, created in schema 2.5.0, which has
  ''' signatures for 2.5.9, 3.0.0 and 3.5.0.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNWeekDay"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

  End Sub

  ''' <summary>
  ''' Both grants go to FunzioniComuni35.UtentiPublic: view definition for its metadata and execute
  ''' for calls, one statement per line.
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
  ''' There is one datetime parameter and an int result. The SQL types must match the CLR method of
  ''' the same name in LanleRix.Database.UserDefinedFunctions.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim MyScript As String = _
         "   (@DataOggi [datetime])" & _
        " RETURNS [int] WITH EXECUTE AS OWNER" & _
        " AS" & _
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
  ''' The 3.0.0 signature is identical to the 2.5.9 one.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim MyScript As String = _
         "   (@DataOggi [datetime])" & _
        " RETURNS [int] WITH EXECUTE AS OWNER" & _
        " AS" & _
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

  ''' <summary>
  ''' The 3.5.0 signature is identical to the two before it, so the function's contract is the same
  ''' in every version.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim MyScript As String = _
         "   (@DataOggi [datetime])" & _
        " RETURNS [int] WITH EXECUTE AS OWNER" & _
        " AS" & _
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
