''' <summary>
''' Funzione che calcola il tempo di elaborazione totale della chiamata, ovvero
''' il tempo compreso tra Status Sospesa e risolta.
''' </summary>
Public Class Function_FNProcessingTotalTime
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNProcessingTotalTime, introduced in 3.5.0.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNProcessingTotalTime"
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
  ''' The four parameters identify a ticket the same way FNSuspensionTotalTime and FNTicketStatus do
  ''' at 3.5.0. The result is an int and the function runs as the owner.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    Dim MyScript As String = _
         "   (@SIDOrganizzazione [uniqueidentifier]," & _
         "    @SIDTipoChiamata [uniqueidentifier]," & _
         "    @AnnoRiferimento [smallint]," & _
         "    @NumeroChiamata [int])" & _
        " RETURNS [int] WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]"
    Return MyScript
  End Function

  ''' <summary>
  ''' Prefixing CREATE FUNCTION [dbo].[FNProcessingTotalTime] to this signature gives the complete
  ''' statement.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function

#End Region

End Class
