''' <summary>
''' Produces the creation and grant scripts for SPChiamataDisapprovaEChiudi, whose execute right is
''' reserved to SupervisoriLanleRix. ScriptServicePack_3_5_0 builds the CREATE statement from the
''' header plus the eleven-parameter clause of ScriptCreazioneParametri_3_5_0.
''' </summary>
Public Class StoredProcedure_SPChiamataDisapprovaEChiudi
  Inherits ElementoDatabaseGenerico

#Region " Costruttore "

  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataDisapprovaEChiudi"
    ' The creation version matches the _3_5_0 overrides below.
    VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Grant di sicurezza "
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Script As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' Only SupervisoriLanleRix may execute, and UtentiPublic can only view the definition.
      Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
      Return Script
    End Get
  End Property
#End Region

  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
    ' This signature drops @TestoWorkinfo and @SwPublic and takes three uniqueidentifier
    ' solution-type ids and @NoteSoluzione instead. @NoteSoluzione is last, so it has no trailing
    ' comma before WITH.
    Return "   @Ritorno [int] OUTPUT," &
     "   @StringaErrore [nvarchar](4000) OUTPUT," &
     "   @SwTestaDirittiEsecuzione [bit]," &
    "   @SIDOrganizzazione [uniqueidentifier]," &
    "   @SIDTipoChiamata [uniqueidentifier]," &
    "   @AnnoRiferimento [smallint]," &
    "   @NumeroChiamata [int]," &
    "   @SIDTipoSoluzione1 [uniqueidentifier]," &
    "   @SIDTipoSoluzione2 [uniqueidentifier]," &
    "   @SIDTipoSoluzione3 [uniqueidentifier]," &
     "   @NoteSoluzione [nvarchar](MAX)" &
      " WITH EXECUTE AS OWNER" &
      " AS" &
    " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    ' The CREATE header uses the dbo schema, the same one the grants target.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
