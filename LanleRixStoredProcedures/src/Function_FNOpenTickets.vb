''' <summary>
''' Funzione che restituisce il numero di chiamate non chiuse.
''' </summary>
Public Class Function_FNOpenTickets
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNOpenTickets and records 2.5.8 as its
  ''' creation version.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNOpenTickets"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 8)

  End Sub

  ''' <summary>
  ''' Grants view definition and execute on the function to FunzioniComuni35.UtentiPublic, with the
  ''' two statements separated by vbCr.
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
  ''' There are two uniqueidentifier parameters and an int result, which is the count of tickets.
  ''' The SQL types must match the CLR method named like the object.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim MyScript As String = _
         " (@SIDOrganizzazione [uniqueidentifier]," & _
         " @SIDHardware [uniqueidentifier])" & _
        " RETURNS [int] WITH EXECUTE AS OWNER" & _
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
  ''' The 3.0.0 signature repeats the 2.5.9 one exactly.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim MyScript As String = _
         " (@SIDOrganizzazione [uniqueidentifier]," & _
         " @SIDHardware [uniqueidentifier])" & _
        " RETURNS [int] WITH EXECUTE AS OWNER" & _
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
         "   (@SIDOrganizzazione [uniqueidentifier]," & _
         "    @SIDOggetto [uniqueidentifier])" & _
        " RETURNS [int] WITH EXECUTE AS OWNER" & _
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
