''' <summary>
''' Funzione che restituisce la data di scadenza garanzia
''' oppure DBNull.Value se non definita.
''' </summary>
Public Class Function_FNWarrantyExpiration
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNWarrantyExpiration, created in schema
  ''' 2.5.0, which has signatures for 2.5.9, 3.0.0 and 3.5.0.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNWarrantyExpiration"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

  End Sub

  ''' <summary>
  ''' Issues view definition and execute grants to the principal named by
  ''' FunzioniComuni35.UtentiPublic, with the two statements separated by vbCr.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim MyScript As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      MyScript = MyScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return MyScript
    End Get
  End Property

#Region " Versione 2.5.9 "

  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    ' The class part [LanleRix.Database.UserDefinedFunctions] is bracketed as one identifier, so its
    ' dots are not read as separators. The assembly LanleRixDatabase must already be registered
    ' before this CREATE runs.
    Dim MyScript As String = _
         " (@SIDOrganizzazione [uniqueidentifier], @SIDHardware [uniqueidentifier])" & _
        " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
        " AS " & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  ''' <summary>
  ''' The CREATE FUNCTION prefix plus the 2.5.9 signature form the full statement. WITH EXECUTE AS
  ''' OWNER in that signature runs the method under the owner's security context.
  ''' </summary>
  Public Overrides Function ScriptServicePack_2_5_9() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    Return MyScript
  End Function

#End Region

#Region " Versione 3.0.0 "

  ''' <summary>
  ''' The 3.0.0 signature is character-for-character the same as the 2.5.9 one.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim MyScript As String = _
         " (@SIDOrganizzazione [uniqueidentifier], @SIDHardware [uniqueidentifier])" & _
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

  ''' <summary>
  ''' The 3.5.0 signature is unchanged as well: two uniqueidentifier parameters and a datetime
  ''' result.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim MyScript As String = _
         " (@SIDOrganizzazione [uniqueidentifier], @SIDHardware [uniqueidentifier])" & _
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
