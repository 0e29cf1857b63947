''' <summary>
''' Builds the T-SQL that creates SPCancelATicketOnAnEnterpriseServiceImConnectedWith as a
''' CLR-backed procedure and grants UtentiPublic rights on it. The CREATE statement comes from
''' ScriptServicePack_3_5_0, which places the parameter clause of ScriptCreazioneParametri_3_5_0
''' after the header.
''' </summary>
Public Class StoredProcedure_SPCancelATicketOnAnEnterpriseServiceImConnectedWith
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCancelATicketOnAnEnterpriseServiceImConnectedWith"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' Both rights go to UtentiPublic. The supervisor-only procedures grant execute to
      ' SupervisoriLanleRix instead.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' The SQL types and order listed here must match the CLR method's parameters, and SQL Server
    ' checks this when the CREATE runs. @Ritorno and @StringaErrore are OUTPUT values the caller
    ' reads back, and WITH EXECUTE AS OWNER runs the body under the procedure owner's context.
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
