''' <summary>
''' Funzione che restituisce la data limite per inizio lavorazione della chiamata.
''' </summary>
Public Class Function_FNDateStartProcessingLimit
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNDateStartProcessingLimit with creation
  ''' version 3.5.0, so only a 3.5.0 signature is provided.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNDateStartProcessingLimit"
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
  ''' Every fragment starts with a space so the concatenated tokens stay separate. " AS" here has no
  ''' trailing space, and without the leading space of " EXTERNAL NAME" the text would read
  ''' "ASEXTERNAL".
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
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  ''' <summary>
  ''' The CREATE FUNCTION prefix plus this signature form the whole install statement for schema
  ''' 3.5.0.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function

#End Region

End Class
