''' <summary>
''' Funzione che calcola il tempo di sospensione di una chiamata, ovvero
''' il tempo compreso tra Status Sospesa e Nuovamente Lavorabile.
''' </summary>
Public Class Function_FNSuspensionTotalTime
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' The constructor marks the object as the function FNSuspensionTotalTime and records 3.0.0 as
  ''' its creation version.
  ''' </summary>
  Public Sub New( _
      ByVal VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
    Me.NomeOggetto_inherited = "FNSuspensionTotalTime"
    Me.VersioneDiCreazione_inherited = New Version(3, 0, 0)

  End Sub

  ''' <summary>
  ''' The principal named by FunzioniComuni35.UtentiPublic gets view definition and execute, written
  ''' as two lines joined by a carriage return.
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
  ''' A ticket is identified here by organisation, reference year and ticket number alone, three
  ''' parameters returning int. The CLR method of the same name must take them in this order.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
    Dim MyScript As String = _
         " (@SIDOrganizzazione [uniqueidentifier]," & _
         " @AnnoRiferimento [smallint]," & _
         " @NumeroChiamata [int])" & _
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
  ''' The 3.0.0 text is identical to the 2.5.9 text.
  ''' </summary>
  Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
    Dim MyScript As String = _
         " (@SIDOrganizzazione [uniqueidentifier]," & _
         " @AnnoRiferimento [smallint]," & _
         " @NumeroChiamata [int])" & _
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

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim MyScript As String = _
        " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    Return MyScript
  End Function

#End Region

End Class
