''' <summary>
''' Supplies the creation and permission scripts for SPCancelATicketOnAWorkstationIAssist, a stored
''' procedure bound to a CLR method. ScriptServicePack_3_5_0 appends the parameter clause from
''' ScriptCreazioneParametri_3_5_0 to the CREATE header, and ScriptGrant opens the procedure to
''' UtentiPublic.
''' </summary>
Public Class StoredProcedure_SPCancelATicketOnAWorkstationIAssist
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPCancelATicketOnAWorkstationIAssist"
    ' The creation version 3.5.0 matches the _3_5_0 suffix of the script methods below.
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      ' View definition and execute both go to UtentiPublic, and the two statements are split by
      ' vbCr alone.
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' EXTERNAL NAME takes the form [assembly].[class].[method], and the class name keeps its
    ' dots inside one bracket. The LanleRixDatabase assembly must be registered before this runs.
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
    ' NomeOggetto is wrapped in brackets as a quoted identifier under dbo. The clause's three
    ' leading spaces separate it from @Ritorno.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
  End Function

End Class
