''' <summary>
''' Creates the script text for SPChiamataAnnulla at schema 3.5.0, whose execute right goes to
''' SupervisoriLanleRix. ScriptServicePack_3_5_0 joins the CREATE header with the clause from
''' ScriptCreazioneParametri_3_5_0, which also binds the procedure to a CLR method named by the same
''' NomeOggetto.
''' </summary>
Public Class StoredProcedure_SPChiamataAnnulla
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataAnnulla"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' View definition goes to UtentiPublic but execute only to SupervisoriLanleRix. Ordinary
      ' users can read the signature without being able to run it.
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' There are ten parameters here. Compared with the ticket-cancel procedures,
    ' @SwIgnoraScadenzaTempo [bit] is inserted after @NumeroChiamata, so the CLR method must take
    ' it in that position.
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
    ' The header ends at the closing bracket, and the clause's leading spaces provide the
    ' separator.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function

End Class
