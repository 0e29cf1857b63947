''' <summary>
''' Generates the T-SQL for one CLR stored procedure. The constructor fixes the object kind, name
''' and creation version 3.5.0. ScriptServicePack_3_5_0 puts CREATE PROCEDURE in front of the
''' parameter list from ScriptCreazioneParametri_3_5_0, and ScriptGrant supplies the permission
''' statements.
''' </summary>
Public Class StoredProcedure_SPChiamataLogLavorazioneElimina
  Inherits ElementoDatabaseGenerico


  Public Sub New(VersioneSchema As Version)

    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
    NomeOggetto_inherited = "SPChiamataLogLavorazioneElimina"
    VersioneDiCreazione_inherited = New Version(3, 5, 0)

  End Sub


  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim MyScript As String

      ' VIEW DEFINITION only lets public users see the procedure's metadata. The vbCr splits it
      ' from the EXECUTE grant that follows.
      MyScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      ' SupervisoriLanleRix alone gets EXECUTE, the narrowest grant among these procedures.
      MyScript &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

      Return MyScript
    End Get
  End Property


  Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

    ' Seven parameters, bound by position; @Ritorno and @StringaErrore are the only outputs. 4000
    ' is the largest nvarchar length short of MAX.
    Return "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String

    ' This is a plain CREATE, so it fails if the procedure already exists. NomeOggetto appears
    ' here and in EXTERNAL NAME, so the SQL procedure and the CLR method share one name.
    Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

  End Function


End Class
