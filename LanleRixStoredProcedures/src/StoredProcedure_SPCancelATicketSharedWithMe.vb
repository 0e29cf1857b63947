''' <summary>
''' Builds the scripts for SPCancelATicketSharedWithMe at schema 3.5.0: a CREATE PROCEDURE statement
''' bound to a CLR method, and two grants for UtentiPublic. ScriptServicePack_3_5_0 supplies the
''' header and reuses ScriptCreazioneParametri_3_5_0 for everything after it.
''' </summary>
Public Class StoredProcedure_SPCancelATicketSharedWithMe
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCancelATicketSharedWithMe"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' Granting view definition lets UtentiPublic see the procedure's metadata. The execute grant
      ' follows after a vbCr.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' The parameter list ends at @SwPublic without a comma, because WITH EXECUTE AS OWNER follows
    ' it directly.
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
