''' <summary>
''' Produces the creation script and the grants for SPCancelATicketOnAnHardwareObjectIAssist,
''' created at schema 3.5.0. ScriptCreazioneParametri_3_5_0 holds the nine parameters and the CLR
''' binding, and ScriptServicePack_3_5_0 puts the CREATE header in front of them. ScriptGrant is
''' returned separately.
''' </summary>
Public Class StoredProcedure_SPCancelATicketOnAnHardwareObjectIAssist
  Inherits ElementoDatabaseGenerico
#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCancelATicketOnAnHardwareObjectIAssist"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' Both grants name UtentiPublic on the dbo-qualified procedure.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' @AnnoRiferimento is smallint, so values from -32768 to 32767 fit. @StringaErrore is capped
    ' at 4000 characters, the widest non-MAX nvarchar.
    Return "   @Ritorno [int] OUTPUT," &
     "   @StringaErrore [nvarchar](4000) OUTPUT," &
     "   @SwTestaDirittiEsecuzione [bit]," &
    "   @SIDOrganizzazione [uniqueidentifier]," &
    "   @SIDTipoChiamata [uniqueidentifier]," &
    "   @AnnoRiferimento [smallint]," &
    "   @NumeroChiamata [int]," &
    "   @TestoWorkinfo [nvarchar](max)," &
     "   @SwPublic [bit]" &
      " WITH EXECUTE AS OWNER" &
      " AS" &
    " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function

End Class
