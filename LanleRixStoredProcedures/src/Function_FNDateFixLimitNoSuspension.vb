''' <summary>
''' Funzione che restituisce la data di risoluzione senza considerare le sospensioni.
''' </summary>
Public Class Function_FNDateFixLimitNoSuspension
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor hands the schema version to the base class, which Visual Basic requires as the
  ''' first statement. It then marks the object as a function named FNDateFixLimitNoSuspension and
  ''' records 3.5.0 as the version that introduced it.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNDateFixLimitNoSuspension"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' Both grants go to the principal named by FunzioniComuni35.UtentiPublic: view definition
      ' exposes the function's metadata and execute allows calling it. The vbCr puts the two
      ' statements on separate lines.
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

  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' Prefixing CREATE FUNCTION [dbo].[name] to the nine-parameter signature gives the complete
    ' statement run for a 3.5.0 install.
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function

#End Region

End Class
