''' <summary>
''' Returns the creation and grant scripts for SPCancelATicketOnAnEnterpriseServiceIOwn. The
''' constructor fixes its type, name and 3.5.0 creation version on the base class.
''' ScriptServicePack_3_5_0 joins the CREATE header to the parameter clause, and ScriptGrant gives
''' UtentiPublic view-definition and execute rights.
''' </summary>
Public Class StoredProcedure_SPCancelATicketOnAnEnterpriseServiceIOwn
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCancelATicketOnAnEnterpriseServiceIOwn"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' The vbCr between the two statements is a carriage return only.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' NomeOggetto serves as both the SQL procedure name and the CLR method name, so the method
    ' in LanleRix.Database.StoredProcedures must carry exactly this name.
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
    ' The header has no trailing space, so the first parameter fragment's leading spaces are what
    ' keep the name and @Ritorno apart.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function


End Class
