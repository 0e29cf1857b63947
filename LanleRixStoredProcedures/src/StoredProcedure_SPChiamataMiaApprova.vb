''' <summary>
''' Supplies the scripts that create SPChiamataMiaApprova and grant it. The constructor records the
''' procedure name, the stored-procedure type and the 3.5.0 creation version on the base class.
''' ScriptServicePack_3_5_0 combines the CREATE header with ScriptCreazioneParametri_3_5_0, and
''' ScriptGrant is kept apart.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaApprova
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataMiaApprova"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' Both grants go to UtentiPublic, so any member can run it. The removal procedures grant
      ' execute to SupervisoriLanleRix only.
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' There are nine parameters, ending in @SwPublic with no comma. @TestoWorkInfo is
    ' nvarchar(MAX), so its length is not capped at 4000 the way @StringaErrore is.
    Return "   @Ritorno [int] OUTPUT," &
     "   @StringaErrore [nvarchar](4000) OUTPUT," &
     "   @SwTestaDirittiEsecuzione [bit]," &
    "   @SIDOrganizzazione [uniqueidentifier]," &
    "   @SIDTipoChiamata [uniqueidentifier]," &
    "   @AnnoRiferimento [smallint]," &
    "   @NumeroChiamata [int]," &
    "   @TestoWorkInfo [nvarchar](MAX)," &
     "   @SwPublic [bit]" &
      " WITH EXECUTE AS OWNER" &
      " AS" &
    " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' This CREATE statement calls the parameter method rather than repeating its text, so any
    ' change to the parameter clause reaches it.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
