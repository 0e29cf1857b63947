''' <summary>
''' Funzione che restituisce la prima scadenza da rispettare (intervento,risposta,
''' risoluzione). Nel caso in cui siano configurati i tempi di sospensione, la data
''' restituita rappresenta la data limite iniziale a cui dover sommare il tempo di
''' sospensione totale a cui la chiamata è sottoposta. 
''' </summary>
Public Class Function_FNDateNearestLimit
  Inherits ElementoDatabaseGenerico

  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNDateNearestLimit"
    ' Only a 3.5.0 script is defined, matching the creation version set here.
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
    ' The nine parameters bind by position to the CLR method. Their order and SQL types must match
    ' that method's signature, or CREATE FUNCTION is rejected.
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
