''' <summary>
''' Funzione che restituisce la data limite per l'inizio risoluzione senza
''' considerare i tempi di sospensione.
''' </summary>
Public Class Function_FNDateResponseLimitNoSuspension
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' After the base constructor receives the schema version, the object is marked as the function
  ''' FNDateResponseLimitNoSuspension, introduced in 3.5.0.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNDateResponseLimitNoSuspension"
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
  ''' The parameter list is the same nine-parameter list as FNDateResponseLimit at 3.5.0, and the
  ''' result is also datetime. A CLR method named like the object must accept these arguments in
  ''' this order.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim MyScript As String = _
         "   (@SIDOrganizzazione [uniqueidentifier]," & _
         "    @SIDTipoChiamata [uniqueidentifier]," & _
         "    @AnnoRiferimento [smallint]," & _
         "    @NumeroChiamata [int]," & _
         "    @SIDFornitore [uniqueidentifier]," & _
         "    @SIDContratto [uniqueidentifier]," & _
         "    @SIDCopertura [uniqueidentifier]," & _
         "    @SIDPriorità [uniqueidentifier]," & _
         "    @DataApertura [datetime])" & _
        " RETURNS [datetime] WITH EXECUTE AS OWNER" & _
        " AS " & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  ''' <summary>
  ''' Example: the output is " CREATE FUNCTION [dbo].[FNDateResponseLimitNoSuspension]" followed
  ''' directly by the signature above, whose leading spaces keep the name and the opening
  ''' parenthesis apart.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function

#End Region

End Class
