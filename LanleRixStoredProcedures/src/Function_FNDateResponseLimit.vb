''' <summary>
''' Funzione che restituisce la data prevista di risposta
''' oppure DBNull.Value se non definita.
''' </summary>
Public Class Function_FNDateResponseLimit
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as a function named FNDateResponseLimit, first created in
  ''' schema 2.5.0, which is why signatures exist for 2.5.9, 3.0.0 and 3.5.0.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNDateResponseLimit"
    Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

  End Sub

  ''' <summary>
  ''' The two statements target FunzioniComuni35.UtentiPublic and are separated only by a carriage
  ''' return, so they come out on two lines of one string.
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
  ''' EXTERNAL NAME binds the SQL function to the CLR method of the same name, so the count, order
  ''' and SQL types of the parameters here must agree with that method's signature. WITH EXECUTE AS
  ''' OWNER runs the function under its owner's security context.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim MyScript As String = _
         "(@SIDOrganizzazione [uniqueidentifier]," & _
         " @AnnoRiferimento [smallint]," & _
         " @NumeroChiamata [int]," & _
         " @SIDContratto [uniqueidentifier]," & _
         " @SIDCopertura [uniqueidentifier]," & _
         " @SIDPriorità [uniqueidentifier]," & _
         " @SIDHardware [uniqueidentifier]," & _
         " @DataApertura [datetime])" & _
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

  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim MyScript As String = _
         "(@SIDOrganizzazione [uniqueidentifier]," & _
         " @AnnoRiferimento [smallint]," & _
         " @NumeroChiamata [int]," & _
         " @SIDContratto [uniqueidentifier]," & _
         " @SIDCopertura [uniqueidentifier]," & _
         " @SIDPriorità [uniqueidentifier]," & _
         " @SIDHardware [uniqueidentifier]," & _
         " @DataApertura [datetime])" & _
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

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function

#End Region

End Class
