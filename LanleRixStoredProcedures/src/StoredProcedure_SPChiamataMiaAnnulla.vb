''' <summary>
''' Builds the T-SQL to create SPChiamataMiaAnnulla and grant it to UtentiPublic.
''' ScriptCreazioneParametri_3_5_0 gives the ten-parameter signature and the CLR binding, and
''' ScriptServicePack_3_5_0 places the CREATE header before it. The constructor records 3.5.0 as the
''' creation version.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaAnnulla
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataMiaAnnulla"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' Unlike SPChiamataAnnulla, this grants execute to UtentiPublic rather than
      ' SupervisoriLanleRix.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' The signature matches SPChiamataAnnulla's, including @SwIgnoraScadenzaTempo between
    ' @NumeroChiamata and @TestoWorkinfo, so both CLR methods take the same arguments in the same
    ' order.
    Return "   @Ritorno [int] OUTPUT," &
     "   @StringaErrore [nvarchar](4000) OUTPUT," &
     "   @SwTestaDirittiEsecuzione [bit]," &
    "   @SIDOrganizzazione [uniqueidentifier]," &
    "   @SIDTipoChiamata [uniqueidentifier]," &
    "   @AnnoRiferimento [smallint]," &
    "   @NumeroChiamata [int]," &
    "   @SwIgnoraScadenzaTempo [bit]," &
    "   @TestoWorkinfo [nvarchar](MAX)," &
     "   @SwPublic [bit]" &
      " WITH EXECUTE AS OWNER" &
      " AS" &
    " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' Header and clause are joined without a space, because the clause's first fragment begins
    ' with three spaces.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function

End Class
