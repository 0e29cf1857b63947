''' <summary>
''' Describes the CLR stored procedure SPChiamataLavora for creation at schema version 3.5.0.
''' ScriptServicePack_3_5_0 joins the CREATE header with the parameter list and CLR binding from
''' ScriptCreazioneParametri_3_5_0. ScriptGrant returns the matching VIEW DEFINITION and EXECUTE
''' grants.
''' </summary>
Public Class StoredProcedure_SPChiamataLavora
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataLavora"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' EXECUTE goes to the Operatori, Supervisori and CallCenter roles, in the same order used by
      ' SPChiamataInserisciMinutiLavorati.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' The first seven parameters match the other 3.5.0 call procedures, from @Ritorno through
    ' @NumeroChiamata. Then come the bit switch @SwAvviaLavorazione, the work text and @SwPublic.
    ' Each fragment begins with spaces and ends with a comma except the last, so plain
    ' concatenation gives valid T-SQL.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]," &
           "   @SwAvviaLavorazione [bit]," &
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
