''' <summary>
''' Returns the creation and permission scripts for SPCancelATicketWhereWelteRiaTheContact. Its
''' parameter clause matches the other ticket-cancel classes, with nine parameters and the two
''' OUTPUT values first. ScriptGrant gives both rights to UtentiPublic.
''' </summary>
Public Class StoredProcedure_SPCancelATicketWhereWelteRiaTheContact
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCancelATicketWhereWelteRiaTheContact"
    ' The creation version is fixed at 3.5.0, the version whose scripts the _3_5_0 overrides
    ' supply.
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' The two grants are separated by a bare carriage return.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' EXECUTE AS OWNER makes the body's permission checks use the procedure owner rather than the
    ' caller.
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
    ' The result starts " CREATE PROCEDURE [dbo].[SPCancelATicketWhereWelteRiaTheContact]   @Ritorno
    ' [int] OUTPUT," and ends with the EXTERNAL NAME clause.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
