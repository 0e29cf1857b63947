''' <summary>
''' Describes the CLR stored procedure SPChiamataInserisciMinutiLavorati, created at schema version
''' 3.5.0, for the schema tooling. ScriptServicePack_3_5_0 builds the CREATE PROCEDURE text by
''' putting the object name in front of the parameter text from ScriptCreazioneParametri_3_5_0.
''' ScriptGrant supplies its permissions.
''' </summary>
Public Class StoredProcedure_SPChiamataInserisciMinutiLavorati
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataInserisciMinutiLavorati"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      ' The vbCr at the end separates this statement from the EXECUTE grant appended below, so the
      ' returned script holds two statements.
      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' EXECUTE goes only to OperatoriLanleRix, SupervisoriLanleRix and CallCenterLanleRix.
      ' SPChiamataMiaInserisciMinutiLavorati has the same parameters but grants EXECUTE to
      ' UtentiPublic.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' SQL Server binds EXTERNAL NAME to the CLR method
    ' [LanleRix.Database.StoredProcedures].[NomeOggetto] in assembly [LanleRixDatabase], so
    ' parameter order and types must match that method. @DataInizioLavorazione and
    ' @DataFineLavorazione are plain datetime. WITH EXECUTE AS OWNER runs the body under the
    ' owner's security context.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]," &
           "   @DataInizioLavorazione [datetime]," &
           "   @DataFineLavorazione [datetime]," &
           "   @TestoWorkinfo [nvarchar](MAX)," &
           "   @SwPublic [bit]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String

    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
